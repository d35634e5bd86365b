''' <summary>
''' Goes through Receipt as a till does, with the stand-in portal from stubs/ on a loopback port,
''' and drives the dialog from a timer on the test's thread as a customer would.
''' </summary>
Public Class ReceiptTests

    ''' <summary>
    ''' There is one port for the whole class, so the single portal thread started below serves
    ''' every test.
    ''' </summary>
    Private Shared ReadOnly PortalPort As Integer = FreePort()
    Private Shared ReadOnly PortalUrl As String = "http://127.0.0.1:" & PortalPort & "/"
    ''' <summary>
    ''' A new temporary folder for each run means each card folder starts empty, so the file counts
    ''' asserted below start from zero.
    ''' </summary>
    Private Shared ReadOnly Store As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    ''' <summary>The card number box just before ENTER.</summary>
    Private Typed As String
    ''' <summary>The message shown after ENTER, or the title of a message box.</summary>
    Private Shown As String
    ''' <summary>
    ''' Set only when the timer finds the card dialog. Each xUnit test gets a new instance, so it
    ''' starts False.
    ''' </summary>
    Private DialogOpened As Boolean

    ''' <summary>
    ''' The portal loops forever, so it runs on a background thread that ends with the test process.
    ''' Connecting up to 50 times, 100 ms apart, waits about five seconds for the listener. If it
    ''' never answers, the tests fail later at SendData.
    ''' </summary>
    Shared Sub New()
        Dim Thread As New Thread(Sub() Portal.Main({PortalPort.ToString(), Store})) With {.IsBackground = True}
        Thread.Start()
        For Attempt As Integer = 1 To 50
            Try
                Using Client As New TcpClient("127.0.0.1", PortalPort)
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system choose a free port. Stopping at once leaves it free,
    ''' either for the portal or as a port where nothing listens.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
    End Function

    ''' <summary>
    ''' Fills only the fields the asserts and the portal's checks need. The card number is typed in
    ''' the dialog instead.
    ''' </summary>
    Private Shared Function NewReceipt(Url As String) As Receipt
        Dim Receipt As New Receipt
        Receipt.SoftwareName = "Testkasse"
        Receipt.Account_SoapUrl = Url
        Receipt.Account_LoginName = "kasse01"
        Receipt.Account_LoginPWD = "geheim"
        Receipt.Account_Vertrag = "V-1001"
        Receipt.Firma_Name = "Korn & Co."
        Receipt.Beleg_Nummer = "1001"
        Receipt.Beleg_Brutto = 11.9
        Receipt.TSE_TransactionNumber = 815
        Receipt.AddArtikelItem("4001234567890", "Vollkornbrot", "", "", 1, "Stk", 19, 4.76, 4.76)
        Receipt.AddArtikelItem("4009876543210", "Kaffee", "", "", 2, "Stk", 19, 2.62, 5.24)
        Receipt.AddSteuerItem(19, "MwSt 19 %", 10, 11.9, 1.9)
        Return Receipt
    End Function

    ''' <summary>
    ''' Calls SendData. In the dialog that opens, presses the keypad button of each key (digits,
    ''' "-" and "C"), then ENTER, or the Escape key instead. Again presses Enter and Escape once more
    ''' while the answer is shown. A message box that opens instead is closed.
    ''' </summary>
    Private Function Send(Receipt As Receipt, Keys As String, Optional Escape As Boolean = False, Optional Again As Boolean = False) As Boolean
        ' A Windows Forms timer ticks only while a message loop runs on this thread, which is
        ' while SendData shows its dialog or a message box.
        Dim Timer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler Timer.Tick,
            Sub()
                ' Stopping first makes the tick act only once, even though the handler itself
                ' pumps messages.
                Timer.Stop()
                ' The last open form is taken as the one SendData just showed.
                Dim Shows As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                Dim Dialog As FrmCardInput = TryCast(Shows, FrmCardInput)
                If Dialog Is Nothing Then
                    Shown = Shows.Text
                    Shows.Close()
                    Return
                End If
                DialogOpened = True
                ' Finds the keypad button whose caption is the key, for example "C" or "ENTER".
                ' DoEvents lets the click's effects settle before the next key.
                Dim Press = Sub(Text As String)
                                Dialog.Panel_Input.Controls.OfType(Of Button).First(Function(b) b.Text = Text).PerformClick()
                                Application.DoEvents()
                            End Sub
                ' Raises the protected OnKeyUp through reflection, so a key release reaches the
                ' dialog without focus or real keyboard input.
                Dim Release = Sub(Key As Windows.Forms.Keys) GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Dialog, {New KeyEventArgs(Key)})
                For Each Key As Char In Keys
                    Press(Key)
                Next
                ' Read before ENTER. For "47C12", C empties the box after 47, which leaves "12".
                Typed = Dialog.CardNumber.Text
                If Escape Then Release(Windows.Forms.Keys.Escape) Else Press("ENTER")
                Shown = Dialog.LblResult_Info.Text
                ' Runs after the answer is shown. The caller checks that no further receipt is
                ' stored.
                If Again Then Release(Windows.Forms.Keys.Enter) : Release(Windows.Forms.Keys.Escape)
            End Sub
        ' Started before SendData, because SendData does not return until the dialog or box is
        ' closed.
        Timer.Start()
        Return Receipt.SendData()
    End Function

    <Fact>
    Public Sub SoapUrlAppendsScriptToBaseAddress()
        Dim Receipt As New Receipt
        Receipt.Account_SoapUrl = "http://127.0.0.1:8765/api"
        Assert.Equal("http://127.0.0.1:8765/api/drclient.php", Receipt.Account_SoapUrl)
        Receipt.Account_SoapUrl = "http://127.0.0.1:8765/api/"
        Assert.Equal("http://127.0.0.1:8765/api/drclient.php", Receipt.Account_SoapUrl)
    End Sub

    <Fact>
    Public Sub SendsReceiptForTypedCard()
        Assert.True(Send(NewReceipt(PortalUrl), "123456-7890"))

        Assert.Equal("Vielen Dank für deinen Beitrag zum Umweltschutz", Shown)
        Dim Stored As New XmlDocument
        ' Single requires exactly one stored file; the portal names the first one 1.xml.
        Stored.Load(Directory.GetFiles(Path.Combine(Store, "123456-7890")).Single())
        Assert.Equal("Testkasse", Stored.SelectSingleNode("/Receipt/Info/SoftwareName").InnerText)
        Assert.Equal("Korn & Co.", Stored.SelectSingleNode("/Receipt/Firma/Name").InnerText)
        Assert.Equal("1001", Stored.SelectSingleNode("/Receipt/BelegData/Nummer").InnerText)
        ' Compares against 11.9 formatted in the current culture, as the receipt XML carries it.
        Assert.Equal(11.9.ToString(), Stored.SelectSingleNode("/Receipt/BelegData/Brutto").InnerText)
        Assert.Equal("815", Stored.SelectSingleNode("/Receipt/TSEInfo/TransactionNumber").InnerText)
        Assert.Equal({"Vollkornbrot", "Kaffee"}, Stored.SelectNodes("/Receipt/ArtikelItems/ArtikelItem/ArtikelName").Cast(Of XmlNode).Select(Function(n) n.InnerText))
        Assert.Equal("MwSt 19 %", Stored.SelectSingleNode("/Receipt/TaxItems/TaxItem/SteuerText").InnerText)
        Assert.Equal(11.9.ToString(), Stored.SelectSingleNode("/Receipt/TaxItems/TaxItem/GesamtBrutto").InnerText)

        ' Keys pressed while the answer is shown change nothing.
        Assert.True(Send(NewReceipt(PortalUrl), "123456-7890", Again:=True))
        ' The second send adds exactly one file, so Enter and Escape after the answer sent nothing
        ' more.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Store, "123456-7890")).Length)
    End Sub

    <Fact>
    Public Sub ClearButtonEmptiesCardNumber()
        Send(NewReceipt(PortalUrl), "47C12")
        Assert.Equal("12", Typed)
    End Sub

    <Fact>
    Public Sub PortalRefusalsShowTheirMessage()
        Dim Receipt As Receipt = NewReceipt(PortalUrl)
        Receipt.Account_LoginPWD = "falsch"
        Assert.False(Send(Receipt, "123456-7890"))
        ' The card exists, but no account matches this ID and password pair, so the portal stops
        ' at 505.
        Assert.EndsWith("505 - Es wurde kein Benutzerkonto mit diesen Benutzerdaten gefunden, oder die Zugangsdaten sind falsch.", Shown)

        ' The card is checked before the account, so an unknown card gives 504 even with valid
        ' login data.
        Assert.False(Send(NewReceipt(PortalUrl), "999"))
        Assert.EndsWith("504 - Die Belegportal.example - Kundenkarte wurde nicht gefunden.", Shown)
    End Sub

    <Fact>
    Public Sub ConnectionFailureShowsErrorCodeAndMessage()
        ' A freshly freed port with no listener makes the connection fail. The shown message
        ' carries a negative code.
        Assert.False(Send(NewReceipt("http://127.0.0.1:" & FreePort() & "/"), "123456-7890"))
        Assert.Matches("^Dein Kassenbon konnte nicht übertragen werden\.\r\n\r\n-\d+ - \S", Shown)
    End Sub

    <Fact>
    Public Sub EmptyCardNumberCancelsWithoutSending()
        ' This listener never accepts. Pending staying False shows that an empty card number made
        ' no connection attempt.
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Assert.False(Send(NewReceipt("http://127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port & "/"), ""))
        Assert.False(Listener.Pending())
        Listener.Stop()

        ' Escape cancels after typing: the text stays in the box, but no card folder is created.
        Assert.False(Send(NewReceipt(PortalUrl), "4711-0815", Escape:=True))
        Assert.Equal("4711-0815", Typed)
        Assert.False(Directory.Exists(Path.Combine(Store, "4711-0815")))
    End Sub

    <Fact>
    Public Sub BlankSoftwareNameShowsMessageOnly()
        Dim Receipt As Receipt = NewReceipt(PortalUrl)
        Receipt.SoftwareName = "   "
        Assert.False(Send(Receipt, "123456-7890"))
        ' A software name of only spaces is refused before the dialog opens. Only a message box
        ' appears, and its title is what gets recorded.
        Assert.Equal("Kassenbon.de", Shown)
        Assert.False(DialogOpened)
    End Sub

End Class
