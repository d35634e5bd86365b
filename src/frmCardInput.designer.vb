<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCardInput
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCardInput))
        Me.Panel_Input = New System.Windows.Forms.Panel()
        Me.CardNumber = New System.Windows.Forms.TextBox()
        Me.CmdEnter = New System.Windows.Forms.Button()
        Me.CmdNumber_9 = New System.Windows.Forms.Button()
        Me.CmdNumber_8 = New System.Windows.Forms.Button()
        Me.CmdNumber_7 = New System.Windows.Forms.Button()
        Me.CmdNumber_6 = New System.Windows.Forms.Button()
        Me.CmdNumber_5 = New System.Windows.Forms.Button()
        Me.CmdNumber_4 = New System.Windows.Forms.Button()
        Me.CmdNumber_3 = New System.Windows.Forms.Button()
        Me.CmdNumber_2 = New System.Windows.Forms.Button()
        Me.CmdNumber_1 = New System.Windows.Forms.Button()
        Me.CmdClear = New System.Windows.Forms.Button()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.CmdNumber_0 = New System.Windows.Forms.Button()
        Me.LblInput_Info = New System.Windows.Forms.Label()
        Me.Panel_Result = New System.Windows.Forms.Panel()
        Me.LblResult_Info = New System.Windows.Forms.Label()
        Me.LblLink = New System.Windows.Forms.LinkLabel()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.MainTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Panel_Input.SuspendLayout()
        Me.Panel_Result.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_Input
        '
        Me.Panel_Input.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel_Input.Controls.Add(Me.CardNumber)
        Me.Panel_Input.Controls.Add(Me.CmdEnter)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_9)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_8)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_7)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_6)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_5)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_4)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_3)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_2)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_1)
        Me.Panel_Input.Controls.Add(Me.CmdClear)
        Me.Panel_Input.Controls.Add(Me.CmdMinus)
        Me.Panel_Input.Controls.Add(Me.CmdNumber_0)
        Me.Panel_Input.Controls.Add(Me.LblInput_Info)
        Me.Panel_Input.Location = New System.Drawing.Point(12, 95)
        Me.Panel_Input.Name = "Panel_Input"
        Me.Panel_Input.Size = New System.Drawing.Size(650, 270)
        Me.Panel_Input.TabIndex = 19
        '
        'CardNumber
        '
        Me.CardNumber.BackColor = System.Drawing.Color.White
        Me.CardNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CardNumber.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CardNumber.ForeColor = System.Drawing.Color.DimGray
        Me.CardNumber.Location = New System.Drawing.Point(23, 218)
        Me.CardNumber.Name = "CardNumber"
        Me.CardNumber.Size = New System.Drawing.Size(376, 37)
        Me.CardNumber.TabIndex = 31
        Me.CardNumber.Text = "123456-7890"
        Me.CardNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmdEnter
        '
        Me.CmdEnter.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdEnter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdEnter.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEnter.Location = New System.Drawing.Point(416, 211)
        Me.CmdEnter.Name = "CmdEnter"
        Me.CmdEnter.Size = New System.Drawing.Size(223, 44)
        Me.CmdEnter.TabIndex = 30
        Me.CmdEnter.TabStop = False
        Me.CmdEnter.Text = "ENTER"
        Me.CmdEnter.UseVisualStyleBackColor = False
        '
        'CmdNumber_9
        '
        Me.CmdNumber_9.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_9.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_9.Location = New System.Drawing.Point(568, 6)
        Me.CmdNumber_9.Name = "CmdNumber_9"
        Me.CmdNumber_9.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_9.TabIndex = 29
        Me.CmdNumber_9.TabStop = False
        Me.CmdNumber_9.Text = "9"
        Me.CmdNumber_9.UseVisualStyleBackColor = False
        '
        'CmdNumber_8
        '
        Me.CmdNumber_8.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_8.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_8.Location = New System.Drawing.Point(492, 6)
        Me.CmdNumber_8.Name = "CmdNumber_8"
        Me.CmdNumber_8.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_8.TabIndex = 28
        Me.CmdNumber_8.TabStop = False
        Me.CmdNumber_8.Text = "8"
        Me.CmdNumber_8.UseVisualStyleBackColor = False
        '
        'CmdNumber_7
        '
        Me.CmdNumber_7.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_7.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_7.Location = New System.Drawing.Point(416, 6)
        Me.CmdNumber_7.Name = "CmdNumber_7"
        Me.CmdNumber_7.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_7.TabIndex = 27
        Me.CmdNumber_7.TabStop = False
        Me.CmdNumber_7.Text = "7"
        Me.CmdNumber_7.UseVisualStyleBackColor = False
        '
        'CmdNumber_6
        '
        Me.CmdNumber_6.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_6.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_6.Location = New System.Drawing.Point(568, 57)
        Me.CmdNumber_6.Name = "CmdNumber_6"
        Me.CmdNumber_6.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_6.TabIndex = 26
        Me.CmdNumber_6.TabStop = False
        Me.CmdNumber_6.Text = "6"
        Me.CmdNumber_6.UseVisualStyleBackColor = False
        '
        'CmdNumber_5
        '
        Me.CmdNumber_5.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_5.Location = New System.Drawing.Point(492, 57)
        Me.CmdNumber_5.Name = "CmdNumber_5"
        Me.CmdNumber_5.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_5.TabIndex = 25
        Me.CmdNumber_5.TabStop = False
        Me.CmdNumber_5.Text = "5"
        Me.CmdNumber_5.UseVisualStyleBackColor = False
        '
        'CmdNumber_4
        '
        Me.CmdNumber_4.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_4.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_4.Location = New System.Drawing.Point(416, 57)
        Me.CmdNumber_4.Name = "CmdNumber_4"
        Me.CmdNumber_4.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_4.TabIndex = 24
        Me.CmdNumber_4.TabStop = False
        Me.CmdNumber_4.Text = "4"
        Me.CmdNumber_4.UseVisualStyleBackColor = False
        '
        'CmdNumber_3
        '
        Me.CmdNumber_3.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_3.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_3.Location = New System.Drawing.Point(568, 108)
        Me.CmdNumber_3.Name = "CmdNumber_3"
        Me.CmdNumber_3.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_3.TabIndex = 23
        Me.CmdNumber_3.TabStop = False
        Me.CmdNumber_3.Text = "3"
        Me.CmdNumber_3.UseVisualStyleBackColor = False
        '
        'CmdNumber_2
        '
        Me.CmdNumber_2.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_2.Location = New System.Drawing.Point(492, 108)
        Me.CmdNumber_2.Name = "CmdNumber_2"
        Me.CmdNumber_2.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_2.TabIndex = 22
        Me.CmdNumber_2.TabStop = False
        Me.CmdNumber_2.Text = "2"
        Me.CmdNumber_2.UseVisualStyleBackColor = False
        '
        'CmdNumber_1
        '
        Me.CmdNumber_1.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_1.Location = New System.Drawing.Point(416, 108)
        Me.CmdNumber_1.Name = "CmdNumber_1"
        Me.CmdNumber_1.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_1.TabIndex = 21
        Me.CmdNumber_1.TabStop = False
        Me.CmdNumber_1.Text = "1"
        Me.CmdNumber_1.UseVisualStyleBackColor = False
        '
        'CmdClear
        '
        Me.CmdClear.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdClear.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdClear.Location = New System.Drawing.Point(568, 159)
        Me.CmdClear.Name = "CmdClear"
        Me.CmdClear.Size = New System.Drawing.Size(71, 45)
        Me.CmdClear.TabIndex = 20
        Me.CmdClear.TabStop = False
        Me.CmdClear.Text = "C"
        Me.CmdClear.UseVisualStyleBackColor = False
        '
        'CmdMinus
        '
        Me.CmdMinus.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdMinus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdMinus.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMinus.Location = New System.Drawing.Point(492, 159)
        Me.CmdMinus.Name = "CmdMinus"
        Me.CmdMinus.Size = New System.Drawing.Size(71, 45)
        Me.CmdMinus.TabIndex = 19
        Me.CmdMinus.TabStop = False
        Me.CmdMinus.Text = "-"
        Me.CmdMinus.UseVisualStyleBackColor = False
        '
        'CmdNumber_0
        '
        Me.CmdNumber_0.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdNumber_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdNumber_0.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNumber_0.Location = New System.Drawing.Point(416, 159)
        Me.CmdNumber_0.Name = "CmdNumber_0"
        Me.CmdNumber_0.Size = New System.Drawing.Size(71, 45)
        Me.CmdNumber_0.TabIndex = 18
        Me.CmdNumber_0.TabStop = False
        Me.CmdNumber_0.Text = "0"
        Me.CmdNumber_0.UseVisualStyleBackColor = False
        '
        'LblInput_Info
        '
        Me.LblInput_Info.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInput_Info.ForeColor = System.Drawing.Color.DimGray
        Me.LblInput_Info.Location = New System.Drawing.Point(10, 15)
        Me.LblInput_Info.Name = "LblInput_Info"
        Me.LblInput_Info.Size = New System.Drawing.Size(396, 175)
        Me.LblInput_Info.TabIndex = 34
        Me.LblInput_Info.Text = resources.GetString("LblInput_Info.Text")
        Me.LblInput_Info.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel_Result
        '
        Me.Panel_Result.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel_Result.Controls.Add(Me.LblResult_Info)
        Me.Panel_Result.Location = New System.Drawing.Point(12, 95)
        Me.Panel_Result.Name = "Panel_Result"
        Me.Panel_Result.Size = New System.Drawing.Size(650, 270)
        Me.Panel_Result.TabIndex = 20
        '
        'LblResult_Info
        '
        Me.LblResult_Info.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblResult_Info.ForeColor = System.Drawing.Color.DimGray
        Me.LblResult_Info.Location = New System.Drawing.Point(13, 15)
        Me.LblResult_Info.Name = "LblResult_Info"
        Me.LblResult_Info.Size = New System.Drawing.Size(626, 240)
        Me.LblResult_Info.TabIndex = 37
        Me.LblResult_Info.Text = "Hab bitte einen Moment Geduld - Dein Kassenbon wird übertragen..."
        Me.LblResult_Info.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblLink
        '
        Me.LblLink.ActiveLinkColor = System.Drawing.Color.DimGray
        Me.LblLink.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLink.ForeColor = System.Drawing.Color.DimGray
        Me.LblLink.LinkColor = System.Drawing.Color.DimGray
        Me.LblLink.Location = New System.Drawing.Point(439, 32)
        Me.LblLink.Name = "LblLink"
        Me.LblLink.Size = New System.Drawing.Size(212, 42)
        Me.LblLink.TabIndex = 35
        Me.LblLink.TabStop = True
        Me.LblLink.Text = "www.belegportal.example"
        Me.LblLink.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LblLink.VisitedLinkColor = System.Drawing.Color.DimGray
        '
        'LblTitle
        '
        Me.LblTitle.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.ForeColor = System.Drawing.Color.SeaGreen
        Me.LblTitle.Location = New System.Drawing.Point(109, 32)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(313, 44)
        Me.LblTitle.TabIndex = 34
        Me.LblTitle.Text = "Hand in Hand für die Umwelt " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Aktiv gegen Papierverschwendung"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainTimer
        '
        '
        'FrmCardInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(667, 367)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblLink)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.Panel_Input)
        Me.Controls.Add(Me.Panel_Result)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCardInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dein digitaler Kassenbon"
        Me.Panel_Input.ResumeLayout(False)
        Me.Panel_Input.PerformLayout()
        Me.Panel_Result.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel_Input As System.Windows.Forms.Panel
    Friend WithEvents CardNumber As System.Windows.Forms.TextBox
    Friend WithEvents CmdEnter As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_9 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_8 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_7 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_6 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_5 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_4 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_3 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_2 As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_1 As System.Windows.Forms.Button
    Friend WithEvents CmdClear As System.Windows.Forms.Button
    Friend WithEvents CmdMinus As System.Windows.Forms.Button
    Friend WithEvents CmdNumber_0 As System.Windows.Forms.Button
    Friend WithEvents LblInput_Info As System.Windows.Forms.Label
    Friend WithEvents Panel_Result As System.Windows.Forms.Panel
    Friend WithEvents LblLink As System.Windows.Forms.LinkLabel
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents LblResult_Info As System.Windows.Forms.Label
    Friend WithEvents MainTimer As System.Windows.Forms.Timer
End Class
