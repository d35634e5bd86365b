' Shows a modal dialog that reads a customer card number from an on-screen keypad or the keyboard,
' builds an XML receipt from values placed in its Friend fields and two collections, and posts
' both to a web endpoint. Enter, by button or key, runs ProcessHandling. ProcessHandling swaps the
' input panel for a result panel, calls CreateReceipt to fill the shared m_XmlDocument, then calls
' ConnectToServer to send it. The number the server replies with lands in StatusCode and chooses
' both the message shown and whether bResult is set. MainTimer then closes the form after two or
' three seconds, with DialogResult OK only when bResult is True.
Imports System.Net
Imports System.IO
Imports System.Xml

Friend Class FrmCardInput

    ''' <summary>
    ''' Collection of ReceiptItem objects; CreateReceipt's loop casts each element to ReceiptItem,
    ''' so an element of any other type makes that loop throw.
    ''' </summary>
    Friend ReceiptItems As Collection
    ''' <summary>
    ''' Collection of ReceiptSteuerItem objects, written by CreateReceipt as one TaxItem element
    ''' each, cast the same way.
    ''' </summary>
    Friend SteuerItems As Collection

    ''' <summary>
    ''' Created once in the constructor and filled by CreateReceipt; ConnectToServer sends its
    ''' InnerXml. CreateReceipt appends a declaration and a Receipt root, so it expects the document
    ''' to still be empty.
    ''' </summary>
    Private m_XmlDocument As XmlDocument

    ''' <summary>
    ''' Holds the number the server sent back, 201 when the reply was not numeric, or the HResult of
    ''' an exception caught in ConnectToServer; ProcessHandling picks its message from it.
    ''' </summary>
    Private StatusCode As Long = 0
    ''' <summary>
    ''' Set only on failures inside ConnectToServer; shown after StatusCode when the transfer itself
    ''' fails.
    ''' </summary>
    Private StatusMessage As String = ""
    ''' <summary>
    ''' Set True only for status 200; MainTimer_Tick turns it into DialogResult OK, and anything
    ''' else into Cancel.
    ''' </summary>
    Private bResult As Boolean = False

    ''' <summary>
    ''' The Friend fields from here down are copied one to one into the receipt by CreateReceipt; an
    ''' empty string gives an empty element, never a missing one.
    ''' </summary>
    Friend SoftwareName As String = ""
    ''' <summary>
    ''' Target of the POST in ConnectToServer; the login fields and Account_Vertrag travel as form
    ''' fields beside the XML, not inside it.
    ''' </summary>
    Friend Account_SoapUrl As String = ""
    Friend Account_LoginName As String = ""
    Friend Account_LoginPWD As String = ""
    Friend Account_Vertrag As String = ""
    Friend Firma_Name As String = ""
    Friend Firma_Zusatz As String = ""
    Friend Firma_Strasse As String = ""
    Friend Firma_PLZ As String = ""
    Friend Firma_Ort As String = ""
    Friend Firma_Telefon As String = ""
    Friend Firma_EMail As String = ""
    Friend Firma_Internet As String = ""
    Friend Firma_SteuerNummer As String = ""
    Friend Kunde_Nummer As String = ""
    Friend Kunde_Anrede As String = ""
    Friend Kunde_Name As String = ""
    Friend Kunde_Firma As String = ""
    Friend Kunde_Strasse As String = ""
    Friend Kunde_PLZ As String = ""
    Friend Kunde_Ort As String = ""
    Friend Beleg_Nummer As String = ""
    Friend Beleg_Datum As String = ""
    Friend Beleg_Zeit As String = ""
    Friend Beleg_Mitarbeiter As String = ""
    ''' <summary>
    ''' Amounts are written with ToString, which uses the current culture, so 12.5 becomes "12,5"
    ''' under a German culture and "12.5" under an invariant one.
    ''' </summary>
    Friend Beleg_Brutto As Double = 0
    Friend Beleg_Netto As Double = 0
    Friend Beleg_Steuer As Double = 0
    Friend Beleg_ZahlArt As String = ""
    Friend Beleg_Gegeben As Double = 0
    Friend Beleg_RueckGeld As Double = 0
    Friend Beleg_CurrencySymbol As String = "€"
    Friend TSE_SerialNumber As String = ""
    Friend TSE_Signatur As String = ""
    Friend TSE_ClientID As String = ""
    Friend TSE_TimeFormat As String = ""
    Friend TSE_HashAlgorithmus As String = ""
    Friend TSE_PublicKey As String = ""
    Friend TSE_StartDateTime As String = ""
    Friend TSE_StopDateTime As String = ""
    Friend TSE_TransactionNumber As Integer = 0
    Friend TSE_SignaturCount As Integer = 0

    Public Sub New()

        ' Aufruf, der für den Designer benötigt wird.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        ReceiptItems = New Collection
        SteuerItems = New Collection
        m_XmlDocument = New XmlDocument

        ' The timer runs only after a result is shown, and its tick is what closes the form then.
        MainTimer.Enabled = False

        CardNumber.Text = ""

    End Sub

    ''' <summary>
    ''' Each keypad button sends its character as a keystroke to the focused control;
    ''' CardNumber_LostFocus keeps that focus on CardNumber so the digit lands there.
    ''' </summary>
    Private Sub CmdNumber_0_Click(sender As Object, e As EventArgs) Handles CmdNumber_0.Click
        SendKeys.Send("0")
    End Sub

    Private Sub CmdNumber_1_Click(sender As Object, e As EventArgs) Handles CmdNumber_1.Click
        SendKeys.Send("1")
    End Sub

    Private Sub CmdNumber_2_Click(sender As Object, e As EventArgs) Handles CmdNumber_2.Click
        SendKeys.Send("2")
    End Sub

    Private Sub CmdNumber_3_Click(sender As Object, e As EventArgs) Handles CmdNumber_3.Click
        SendKeys.Send("3")
    End Sub

    Private Sub CmdNumber_4_Click(sender As Object, e As EventArgs) Handles CmdNumber_4.Click
        SendKeys.Send("4")
    End Sub

    Private Sub CmdNumber_5_Click(sender As Object, e As EventArgs) Handles CmdNumber_5.Click
        SendKeys.Send("5")
    End Sub

    Private Sub CmdNumber_6_Click(sender As Object, e As EventArgs) Handles CmdNumber_6.Click
        SendKeys.Send("6")
    End Sub

    Private Sub CmdNumber_7_Click(sender As Object, e As EventArgs) Handles CmdNumber_7.Click
        SendKeys.Send("7")
    End Sub

    Private Sub CmdNumber_8_Click(sender As Object, e As EventArgs) Handles CmdNumber_8.Click
        SendKeys.Send("8")
    End Sub

    Private Sub CmdNumber_9_Click(sender As Object, e As EventArgs) Handles CmdNumber_9.Click
        SendKeys.Send("9")
    End Sub

    Private Sub CmdMinus_Click(sender As Object, e As EventArgs) Handles CmdMinus.Click
        SendKeys.Send("-")
    End Sub

    Private Sub CmdClear_Click(sender As Object, e As EventArgs) Handles CmdClear.Click
        CardNumber.Text = ""
    End Sub

    ''' <summary>
    ''' Taking focus back whenever CardNumber loses it means a click on a keypad button does not
    ''' leave the button focused, so the SendKeys that follows reaches the text box.
    ''' </summary>
    Private Sub CardNumber_LostFocus(sender As Object, e As EventArgs) Handles CardNumber.LostFocus
        Me.CardNumber.Select()
    End Sub

    Private Sub CmdEnter_Click(sender As Object, e As EventArgs) Handles CmdEnter.Click
        ProcessHandling()
    End Sub

    ''' <summary>
    ''' Runs the whole submit. Empty input cancels. Otherwise the input panel is hidden so KeyUp
    ''' ignores further keys, the receipt is built and sent, and the result text and timer interval
    ''' are set. Both failure paths and every status code end with MainTimer enabled, and its tick
    ''' closes the form.
    ''' </summary>
    Private Sub ProcessHandling()

        Dim sInfoText As String = ""

        ' Whitespace-only input counts as empty, e.g. "  " closes with Cancel without building
        ' anything.
        If CardNumber.Text.Trim = "" Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Return
        End If

        Me.Panel_Input.Visible = False
        Me.Panel_Result.Visible = True
        ' DoEvents lets the panel switch paint before the XML building and the blocking HTTP call.
        Application.DoEvents()

        If Not CreateReceipt() Then
            sInfoText = "Dein Kassenbon konnte nicht erstellt werden." & vbCrLf & vbCrLf & "Wahrscheinlich ist in deinen Daten ein Fehler enthalten."
            Me.LblResult_Info.Text = sInfoText
            Application.DoEvents()
            bResult = False
            MainTimer.Interval = 2000
            MainTimer.Enabled = True
            Return
        End If

        ' On a transport failure StatusCode holds the exception's HResult or 201, and the detail
        ' text comes from StatusMessage; the label is set again below before the timer starts.
        If Not ConnectToServer() Then
            sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - " & StatusMessage
            Me.LblResult_Info.Text = sInfoText
            Application.DoEvents()
            bResult = False
            MainTimer.Interval = 2000
        Else

            Application.DoEvents()

            ' Only 200 counts as success. Each listed error code gets a fixed explanation and a
            ' three-second display; any other number, e.g. 404, falls to Case Else.
            Select Case StatusCode
                Case 200 ' OK
                    sInfoText = "Vielen Dank für deinen Beitrag zum Umweltschutz"
                    bResult = True
                    MainTimer.Interval = 2000
                Case 500 ' kein Server
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Der Server steht im Moment nicht zur Verfügung. Versuche es bitte später noch einmal."
                    MainTimer.Interval = 3000
                Case 501 ' kein AccountLoginName
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Es wurde kein Benutzerkonto angegeben."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 502 ' kein AccountLoginPWD
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Für dein Benutzerkonto wurde kein Kennwort angegeben."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 503 ' kein UserCardNummer
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Es wurde keine Belegportal.example - Kundenkarte angegeben."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 504 ' UserCardNummer_notfound
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Die Belegportal.example - Kundenkarte wurde nicht gefunden."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 505 ' AccountNummerPWD_Invalid
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Es wurde kein Benutzerkonto mit diesen Benutzerdaten gefunden, oder die Zugangsdaten sind falsch."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 506 ' AccountLocked
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Dein Benutzerkonto ist im Moment gesperrt."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 507 ' InvalidData
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Möglicherweise sind die Daten des Kassenbons fehlerhaft."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 508 ' NoValidAccountVertrag
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Du hast noch keinen Vertrag zu deinen Kundenkonto angelegt."
                    bResult = False
                    MainTimer.Interval = 3000
                Case 509 ' AccountVertragLocked
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Dein Vertrag ist im Moment gesperrt."
                    bResult = False
                    MainTimer.Interval = 3000
                Case Else
                    sInfoText = "Dein Kassenbon konnte nicht übertragen werden." & vbCrLf & vbCrLf & StatusCode.ToString & " - Der Server lieferte eine ungültige Anwort."
                    bResult = False
                    MainTimer.Interval = 3000
            End Select
        End If
        Me.LblResult_Info.Text = sInfoText
        Application.DoEvents()

        ' Enabled here for every transfer outcome; the build-failure path above enables the timer
        ' itself because it returns early.
        MainTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Creates &lt;ItemName&gt;ItemText&lt;/ItemName&gt; under ParentNode. The text goes in as a
    ''' text node, so characters such as &amp; and &lt; are escaped when the document is serialized
    ''' rather than read as markup.
    ''' </summary>
    Private Sub AddXmlTextItem(ParentNode As XmlElement, ItemName As String, ItemText As String)

        Dim XmlElement As XmlElement
        Dim XmlText As XmlText

        XmlElement = m_XmlDocument.CreateElement(ItemName)
        XmlText = m_XmlDocument.CreateTextNode(ItemText)

        ParentNode.AppendChild(XmlElement)
        XmlElement.AppendChild(XmlText)

    End Sub

    ''' <summary>
    ''' Builds the receipt under one Receipt root in this order: Info, Firma, Kunde, TSEInfo,
    ''' BelegData, TaxItems with one TaxItem per SteuerItems entry, and ArtikelItems with one
    ''' ArtikelItem per ReceiptItems entry. Empty collections still give their empty container
    ''' elements. It returns True on every path that reaches its end, and exceptions are not caught
    ''' here.
    ''' </summary>
    Private Function CreateReceipt() As Boolean

        Dim Xmldecl As XmlDeclaration

        Xmldecl = m_XmlDocument.CreateXmlDeclaration("1.0", "UTF-8", Nothing)

        Dim ParentNode As XmlElement
        ParentNode = m_XmlDocument.CreateElement("Receipt")
        ' DocumentElement is still Nothing on a fresh document, so the declaration goes in as the
        ' last child, and the root appended next ends up after it.
        m_XmlDocument.InsertBefore(Xmldecl, m_XmlDocument.DocumentElement)
        m_XmlDocument.AppendChild(ParentNode)

        Dim ParentNodeInfo As XmlElement
        ParentNodeInfo = m_XmlDocument.CreateElement("Info")
        ParentNode.AppendChild(ParentNodeInfo)
        AddXmlTextItem(ParentNodeInfo, "SoftwareName", Me.SoftwareName)

        Dim ParentNodeFirma As XmlElement
        ParentNodeFirma = m_XmlDocument.CreateElement("Firma")
        ParentNode.AppendChild(ParentNodeFirma)
        AddXmlTextItem(ParentNodeFirma, "Name", Me.Firma_Name)
        AddXmlTextItem(ParentNodeFirma, "Zusatz", Me.Firma_Zusatz)
        AddXmlTextItem(ParentNodeFirma, "Strasse", Me.Firma_Strasse)
        AddXmlTextItem(ParentNodeFirma, "PLZ", Me.Firma_PLZ)
        AddXmlTextItem(ParentNodeFirma, "Ort", Me.Firma_Ort)
        AddXmlTextItem(ParentNodeFirma, "Telefon", Me.Firma_Telefon)
        AddXmlTextItem(ParentNodeFirma, "EMail", Me.Firma_EMail)
        AddXmlTextItem(ParentNodeFirma, "Internet", Me.Firma_Internet)
        AddXmlTextItem(ParentNodeFirma, "SteuerNummer", Me.Firma_SteuerNummer)

        Dim ParentNodeKunde As XmlElement
        ParentNodeKunde = m_XmlDocument.CreateElement("Kunde")
        ParentNode.AppendChild(ParentNodeKunde)
        AddXmlTextItem(ParentNodeKunde, "Nummer", Me.Kunde_Nummer)
        AddXmlTextItem(ParentNodeKunde, "Anrede", Me.Kunde_Anrede)
        AddXmlTextItem(ParentNodeKunde, "Name", Me.Kunde_Name)
        AddXmlTextItem(ParentNodeKunde, "Firma", Me.Kunde_Firma)
        AddXmlTextItem(ParentNodeKunde, "Strasse", Me.Kunde_Strasse)
        AddXmlTextItem(ParentNodeKunde, "PLZ", Me.Kunde_PLZ)
        AddXmlTextItem(ParentNodeKunde, "Ort", Me.Kunde_Ort)

        Dim ParentNodeTSEInfo As XmlElement
        ParentNodeTSEInfo = m_XmlDocument.CreateElement("TSEInfo")
        ParentNode.AppendChild(ParentNodeTSEInfo)
        AddXmlTextItem(ParentNodeTSEInfo, "SerialNumber", Me.TSE_SerialNumber)
        AddXmlTextItem(ParentNodeTSEInfo, "Signatur", Me.TSE_Signatur)
        AddXmlTextItem(ParentNodeTSEInfo, "ClientID", Me.TSE_ClientID)
        AddXmlTextItem(ParentNodeTSEInfo, "TimeFormat", Me.TSE_TimeFormat)
        AddXmlTextItem(ParentNodeTSEInfo, "HashAlgorithmus", Me.TSE_HashAlgorithmus)
        AddXmlTextItem(ParentNodeTSEInfo, "PublicKey", Me.TSE_PublicKey)
        AddXmlTextItem(ParentNodeTSEInfo, "StartDateTime", Me.TSE_StartDateTime)
        AddXmlTextItem(ParentNodeTSEInfo, "StopDateTime", Me.TSE_StopDateTime)
        AddXmlTextItem(ParentNodeTSEInfo, "TransactionNumber", Me.TSE_TransactionNumber)
        AddXmlTextItem(ParentNodeTSEInfo, "SignaturCount", Me.TSE_SignaturCount)

        Dim ParentNodeBelegData As XmlElement
        ParentNodeBelegData = m_XmlDocument.CreateElement("BelegData")
        ParentNode.AppendChild(ParentNodeBelegData)
        AddXmlTextItem(ParentNodeBelegData, "Nummer", Me.Beleg_Nummer)
        AddXmlTextItem(ParentNodeBelegData, "Datum", Me.Beleg_Datum)
        AddXmlTextItem(ParentNodeBelegData, "Zeit", Me.Beleg_Zeit)
        AddXmlTextItem(ParentNodeBelegData, "Mitarbeiter", Me.Beleg_Mitarbeiter)
        AddXmlTextItem(ParentNodeBelegData, "Brutto", Me.Beleg_Brutto.ToString)
        AddXmlTextItem(ParentNodeBelegData, "Netto", Me.Beleg_Netto.ToString)
        AddXmlTextItem(ParentNodeBelegData, "Steuer", Me.Beleg_Steuer.ToString)
        AddXmlTextItem(ParentNodeBelegData, "ZahlArt", Me.Beleg_ZahlArt)
        AddXmlTextItem(ParentNodeBelegData, "Gegeben", Me.Beleg_Gegeben)
        AddXmlTextItem(ParentNodeBelegData, "RueckGeld", Me.Beleg_RueckGeld.ToString)
        AddXmlTextItem(ParentNodeBelegData, "CurrencySymbol", Me.Beleg_CurrencySymbol)

        Dim ParentNodeTaxItems As XmlElement
        ParentNodeTaxItems = m_XmlDocument.CreateElement("TaxItems")
        ParentNode.AppendChild(ParentNodeTaxItems)

        Dim XmlElement As XmlElement
        For Each Item As ReceiptSteuerItem In SteuerItems
            XmlElement = m_XmlDocument.CreateElement("TaxItem")
            ParentNodeTaxItems.AppendChild(XmlElement)
            AddXmlTextItem(XmlElement, "SteuerSatz", Item.SteuerSatz.ToString)
            AddXmlTextItem(XmlElement, "SteuerText", Item.SteuerText)
            AddXmlTextItem(XmlElement, "GesamtBrutto", Item.GesamtBrutto.ToString)
            AddXmlTextItem(XmlElement, "GesamtNetto", Item.GesamtNetto.ToString)
            AddXmlTextItem(XmlElement, "GesamtSteuer", Item.GesamtSteuer.ToString)
        Next

        Dim ParentNodeArtikelItems As XmlElement
        ParentNodeArtikelItems = m_XmlDocument.CreateElement("ArtikelItems")
        ParentNode.AppendChild(ParentNodeArtikelItems)

        For Each Item As ReceiptItem In ReceiptItems
            XmlElement = m_XmlDocument.CreateElement("ArtikelItem")
            ParentNodeArtikelItems.AppendChild(XmlElement)
            AddXmlTextItem(XmlElement, "EAN", Item.EAN)
            AddXmlTextItem(XmlElement, "ArtikelName", Item.ArtikelName)
            AddXmlTextItem(XmlElement, "Zusatz", Item.Zusatz)
            AddXmlTextItem(XmlElement, "LangText", Item.LangText)
            AddXmlTextItem(XmlElement, "Anzahl", Item.Anzahl.ToString)
            AddXmlTextItem(XmlElement, "Einheit", Item.Einheit)
            AddXmlTextItem(XmlElement, "SteuerSatz", Item.SteuerSatz.ToString)
            AddXmlTextItem(XmlElement, "EinzelPreis", Item.EinzelPreis.ToString)
            AddXmlTextItem(XmlElement, "GesamtPreis", Item.GesamtPreis)
        Next


        Return True

    End Function


    ''' <summary>
    ''' Sends the card number, the login data and the serialized receipt as one URL-encoded form
    ''' POST, then reads the whole reply as text. It returns True only when the reply is numeric,
    ''' storing that number in StatusCode. A non-numeric reply gives 201, and any exception gives
    ''' its HResult and message; both of these return False.
    ''' </summary>
    Private Function ConnectToServer() As Boolean

        Dim ResponseText As String = ""

        Try
            ' Before URL-encoding, escaped ampersands become ##amp## and apostrophes are dropped.
            ' For example, a name "O'Neil & Co" serialized as "O'Neil &amp; Co" is sent as "ONeil
            ' ##amp## Co".
            Dim PostData As String = "AccountID=" & WebUtility.UrlEncode(Account_LoginName) &
                                  "&AccountPWD=" & WebUtility.UrlEncode(Account_LoginPWD) &
                                  "&AccountVertrag=" & WebUtility.UrlEncode(Account_Vertrag) &
                                  "&UserCardNumber=" & WebUtility.UrlEncode(Me.CardNumber.Text) &
                                  "&XMLData=" & _
                                  WebUtility.UrlEncode(m_XmlDocument.InnerXml.Replace("&amp;", "##amp##").Replace("'", ""))
            Dim CurrentEncoding As New System.Text.UTF8Encoding()
            Dim PostBytes = CurrentEncoding.GetBytes(PostData)

            Dim Request As HttpWebRequest
            Request = WebRequest.Create(Account_SoapUrl)
            Request.Method = "POST"

            Request.KeepAlive = False
            Request.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength comes from the UTF-8 bytes, not the string length, because characters
            ' such as "ü" take two bytes and the header must match what is written.
            Request.ContentLength = PostBytes.Length

            Dim RequestStream As System.IO.Stream
            RequestStream = Request.GetRequestStream()
            RequestStream.Write(PostBytes, 0, PostBytes.Length)
            ' The body has to be fully written and the stream closed before GetResponse is called.
            RequestStream.Close()


            Dim Response As HttpWebResponse
            Response = Request.GetResponse

            Dim reader As StreamReader
            reader = New StreamReader(Response.GetResponseStream)
            ResponseText = reader.ReadToEnd
            reader.Close()
            Response.Close()
            ' IsNumeric accepts e.g. "200", and the implicit conversion stores 200 in the Long
            ' field.
            If IsNumeric(ResponseText) Then
                StatusCode = ResponseText
                Return True
            Else
                StatusCode = 201
                StatusMessage = "Der Server hat eine ungültige Antwort geliefert."
                Return False
            End If
        Catch ex As Exception
            StatusMessage = ex.Message
            StatusCode = ex.HResult
            Return False
        End Try

    End Function

    Private Sub MainTimer_Tick(sender As Object, e As EventArgs) Handles MainTimer.Tick

        ' Stopping the timer first keeps the tick from firing again while the form closes.
        Me.MainTimer.Enabled = False

        If bResult Then
            DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' KeyPreview is on, so the form sees these keys before the text box. Enter runs
    ''' ProcessHandling and Escape cancels; once the result is shown, both wait for the timer.
    ''' </summary>
    Private Sub FrmCardInput_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        ' Once the result panel shows, the keys do nothing, so a second Enter cannot start another
        ' build into the already filled XML document.
        If Not Me.Panel_Input.Visible Then Return

        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ProcessHandling()
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

    End Sub

    Private Sub LblLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblLink.LinkClicked

        ' Hands the label's text to the shell, which opens it with the program registered for it,
        ' e.g. a browser for a web address.
        System.Diagnostics.Process.Start(LblLink.Text)

    End Sub

End Class
