' Exposes a COM-registered receipt object that a till program uses to hand receipt data to a
' dialog form. Receipt keeps no values of its own. Every property getter and setter forwards to
' one FrmCardInput instance created in the constructor, and the two Add methods append to that
' form's ReceiptItems and SteuerItems collections. A caller sets SoftwareName and the account,
' company, customer, receipt and TSE properties, adds article and tax lines, then calls SendData,
' which shows the form modally and reports whether it closed with OK. ReceiptItem and
' ReceiptSteuerItem are plain value holders for one article line and one tax-rate summary line.
Imports System.Xml

''' <summary>
''' MitaDor ist die Schnittstelle zwischen der Kassensoftware und Kassenbon.de. Diese Klasse ist als COM Class registriert.
''' </summary>
<ComClass(Receipt.ClassId, Receipt.InterfaceId, Receipt.EventsId)> _
Public Class Receipt

    Private m_ReceiptItems As Collection
    Private m_SteuerItems As Collection

    Private m_XmlDocument As XmlDocument
    ''' <summary>
    ''' The single form instance that holds all state for this object. It lives as long as this
    ''' Receipt, so property values and added lines persist across repeated SendData calls on the
    ''' same object.
    ''' </summary>
    Private m_UserDialog As FrmCardInput

    ''' <summary>
    ''' Creating the form here is required because every property accessor and both Add methods
    ''' dereference m_UserDialog. COM clients obtain instances through this parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New()
        Me.m_UserDialog = New FrmCardInput
    End Sub

    ''' <summary>
    ''' Stored on the form like every other property. SendData refuses to open the dialog while this
    ''' is empty or only whitespace.
    ''' </summary>
    Public Property SoftwareName() As String
        Set(ByVal value As String)
            Me.m_UserDialog.SoftwareName = value
        End Set
        Get
            Return Me.m_UserDialog.SoftwareName
        End Get
    End Property

    ''' <summary>
    ''' Die Internetadresse des Rechnungssystems (z.B. Kassenbon.de).
    ''' </summary>
    Public Property [Account_SoapUrl]() As String
        Set(ByVal value As String)
            ' Appends the endpoint script name and adds a slash only when the value does not
            ' already end in one: "abc" and "abc/" both become "abc/drclient.php", and an empty
            ' string becomes "/drclient.php". The getter returns the expanded value rather than
            ' the one that was set, so writing that result back would append the script name a
            ' second time.
            If Right(value, 1) <> "/" Then
                Me.m_UserDialog.Account_SoapUrl = value & "/drclient.php"
            Else
                Me.m_UserDialog.Account_SoapUrl = value & "drclient.php"
            End If
        End Set
        Get
            Return Me.m_UserDialog.Account_SoapUrl
        End Get
    End Property

    ''' <summary>
    ''' Der Benutzername bei Kassenbon.de
    ''' </summary>
    Public Property [Account_LoginName]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Account_LoginName = value
        End Set
        Get
            Return Me.m_UserDialog.Account_LoginName
        End Get
    End Property
    ''' <summary>
    ''' Das Passwort bei Kassenbon.de
    ''' </summary>
    Public Property [Account_LoginPWD]() As String

        Set(ByVal value As String)
            Me.m_UserDialog.Account_LoginPWD = value
        End Set
        Get
            Return Me.m_UserDialog.Account_LoginPWD
        End Get
    End Property

    ''' <summary>
    ''' Like the other Account_, Firma_, Kunde_ and Beleg_ string properties, this is a straight
    ''' pass-through to the form, with no trimming or validation in this class.
    ''' </summary>
    Public Property [Account_Vertrag]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Account_Vertrag = value
        End Set
        Get
            Return Me.m_UserDialog.Account_Vertrag
        End Get
    End Property

    Public Property [Firma_Name]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_Name = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_Name
        End Get
    End Property
    Public Property [Firma_Zusatz]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_Zusatz = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_Zusatz
        End Get
    End Property
    Public Property [Firma_Strasse]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_Strasse = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_Strasse
        End Get
    End Property
    Public Property [Firma_PLZ]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_PLZ = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_PLZ
        End Get
    End Property
    Public Property [Firma_Ort]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_Ort = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_Ort
        End Get
    End Property
    Public Property [Firma_Telefon]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_Telefon = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_Telefon
        End Get
    End Property
    Public Property [Firma_EMail]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_EMail = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_EMail
        End Get

    End Property
    Public Property [Firma_Internet]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_Internet = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_Internet
        End Get

    End Property
    Public Property [Firma_SteuerNummer]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Firma_SteuerNummer = value
        End Set
        Get
            Return Me.m_UserDialog.Firma_SteuerNummer
        End Get
    End Property

    Public Property [Kunde_Nummer]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_Nummer = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_Nummer
        End Get

    End Property
    Public Property [Kunde_Anrede]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_Anrede = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_Anrede
        End Get
    End Property
    Public Property [Kunde_Name]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_Name = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_Name
        End Get
    End Property
    Public Property [Kunde_Firma]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_Firma = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_Firma
        End Get
    End Property
    Public Property [Kunde_Strasse]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_Strasse = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_Strasse
        End Get
    End Property
    Public Property [Kunde_PLZ]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_PLZ = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_PLZ
        End Get
    End Property
    Public Property [Kunde_Ort]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Kunde_Ort = value
        End Set
        Get
            Return Me.m_UserDialog.Kunde_Ort
        End Get
    End Property

    Public Property [Beleg_Nummer]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Beleg_Nummer = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Nummer
        End Get
    End Property

    Public Property [Beleg_Datum]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Beleg_Datum = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Datum
        End Get
    End Property
    Public Property [Beleg_Zeit]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Beleg_Zeit = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Zeit
        End Get
    End Property
    Public Property [Beleg_Mitarbeiter]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Beleg_Mitarbeiter = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Mitarbeiter
        End Get
    End Property
    ''' <summary>
    ''' Amounts are Doubles passed through without rounding. Nothing here checks that Beleg_Netto
    ''' plus Beleg_Steuer equals Beleg_Brutto, so the caller is responsible for consistent totals.
    ''' </summary>
    Public Property [Beleg_Brutto]() As Double
        Set(ByVal value As Double)
            Me.m_UserDialog.Beleg_Brutto = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Brutto
        End Get
    End Property
    Public Property [Beleg_Netto]() As Double
        Set(ByVal value As Double)
            Me.m_UserDialog.Beleg_Netto = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Netto
        End Get

    End Property
    Public Property [Beleg_Steuer]() As Double
        Set(ByVal value As Double)
            Me.m_UserDialog.Beleg_Steuer = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Steuer
        End Get
    End Property

    Public Property [Beleg_ZahlArt]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Beleg_ZahlArt = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_ZahlArt
        End Get
    End Property
    ''' <summary>
    ''' Beleg_Gegeben and Beleg_RueckGeld are stored independently of each other and of
    ''' Beleg_Brutto. No value in this class is computed from another, so the caller must supply all
    ''' of them.
    ''' </summary>
    Public Property [Beleg_Gegeben]() As Double
        Set(ByVal value As Double)
            Me.m_UserDialog.Beleg_Gegeben = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_Gegeben
        End Get
    End Property

    Public Property [Beleg_RueckGeld]() As Double
        Set(ByVal value As Double)
            Me.m_UserDialog.Beleg_RueckGeld = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_RueckGeld
        End Get
    End Property
    Public Property [Beleg_CurrencySymbol]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.Beleg_CurrencySymbol = value
        End Set
        Get
            Return Me.m_UserDialog.Beleg_CurrencySymbol
        End Get
    End Property
    ''' <summary>
    ''' The TSE_ values, apart from the two Integer counters, are held as strings and forwarded
    ''' unparsed. TSE_StartDateTime and TSE_StopDateTime are not converted to dates here, so their
    ''' format is whatever the caller sends.
    ''' </summary>
    Public Property [TSE_SerialNumber]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_SerialNumber = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_SerialNumber
        End Get
    End Property
    Public Property [TSE_Signatur]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_Signatur = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_Signatur
        End Get
    End Property
    Public Property [TSE_ClientID]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_ClientID = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_ClientID
        End Get
    End Property
    Public Property [TSE_TimeFormat]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_TimeFormat = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_TimeFormat
        End Get
    End Property
    Public Property [TSE_HashAlgorithmus]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_HashAlgorithmus = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_HashAlgorithmus
        End Get
    End Property
    Public Property [TSE_PublicKey]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_PublicKey = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_PublicKey
        End Get

    End Property
    Public Property [TSE_StartDateTime]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_StartDateTime = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_StartDateTime
        End Get
    End Property

    Public Property [TSE_StopDateTime]() As String
        Set(ByVal value As String)
            Me.m_UserDialog.TSE_StopDateTime = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_StopDateTime
        End Get

    End Property

    ''' <summary>
    ''' Unlike the other TSE values, this property and TSE_SignaturCount are Integers, so the caller
    ''' must pass a whole number that fits in 32 bits.
    ''' </summary>
    Public Property [TSE_TransactionNumber]() As Integer
        Set(ByVal value As Integer)
            Me.m_UserDialog.TSE_TransactionNumber = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_TransactionNumber
        End Get
    End Property


    Public Property [TSE_SignaturCount]() As Integer
        Set(ByVal value As Integer)
            Me.m_UserDialog.TSE_SignaturCount = value
        End Set
        Get
            Return Me.m_UserDialog.TSE_SignaturCount
        End Get
    End Property

    ''' <summary>
    ''' AddArtikelItem
    ''' </summary>
    Public Sub [AddArtikelItem](ByVal EAN As String, _
  ByVal ArtikelName As String, _
  ByVal Zusatz As String, _
  ByVal LangText As String, _
  ByVal Anzahl As Double, _
  ByVal Einheit As String, _
  ByVal SteuerSatz As Double, _
  ByVal EinzelPreis As Double, _
  ByVal GesamtPreis As Double)

        ' Builds one article line from the arguments exactly as given. GesamtPreis is not computed
        ' from Anzahl times EinzelPreis, so for 2 units at 1.50 the caller must pass 3.00 itself.
        ' Nothing rejects an inconsistent total, an empty name or a zero quantity.
        Dim Artikel As New ReceiptItem

        With Artikel
            .EAN = EAN
            .ArtikelName = ArtikelName
            .Zusatz = Zusatz
            .LangText = LangText
            .Anzahl = Anzahl
            .Einheit = Einheit
            .SteuerSatz = SteuerSatz
            .EinzelPreis = EinzelPreis
            .GesamtPreis = GesamtPreis
        End With


        ' Appends to the form's collection in call order. Adding the same article twice yields two
        ' lines, and this class never removes or clears lines, so one Receipt keeps every line
        ' added since it was created.
        Call m_UserDialog.ReceiptItems.Add(Artikel)

    End Sub

    ''' <summary>
    ''' Records one tax-rate summary line. The argument order is SteuerSatz, SteuerText,
    ''' GesamtNetto, GesamtBrutto, GesamtSteuer, which differs from the assignment order below, so a
    ''' COM caller must follow the signature. The three totals are not checked against each other:
    ''' 100.00 net, 19.00 tax and 119.00 gross is stored as is, and so would be any other
    ''' combination.
    ''' </summary>
    Public Sub [AddSteuerItem](ByVal SteuerSatz As Double, ByVal SteuerText As String, ByVal GesamtNetto As Double, ByVal GesamtBrutto As Double, ByVal GesamtSteuer As Double)
        Dim Steuer As New ReceiptSteuerItem
        With Steuer
            .SteuerSatz = SteuerSatz
            .SteuerText = SteuerText
            .GesamtBrutto = GesamtBrutto
            .GesamtNetto = GesamtNetto
            .GesamtSteuer = GesamtSteuer
        End With

        ' Duplicate rates are not merged. Two calls with the same SteuerSatz give two separate
        ' entries on the form.
        Call m_UserDialog.SteuerItems.Add(Steuer)
    End Sub


    ''' <summary>
    ''' SendeDaten: Öffnet ein Dialogfeld und gibt TRUE zurück, wenn dieses bestätigt wurde. Andernfalls wird FALSE zurückgegeben.
    ''' </summary>
    Public Function SendData() As Boolean


        ' The dialog is never shown without a software name, and names made only of whitespace
        ' count as empty because of Trim. The user sees an information box and the call returns
        ' False, the same result as a cancelled dialog, so the return value alone does not tell
        ' the two cases apart.
        If Me.SoftwareName.Trim = "" Then
            MsgBox("Um Kassenbon.de verwenden zu können, muss der Name der Software übergeben werden.", MsgBoxStyle.Information, "Kassenbon.de")
            Return False
        End If

        ' ShowDialog blocks until the form closes, which makes SendData synchronous for the
        ' caller. Every property and line must be set before this call, because they all live on
        ' the form instance being shown.
        Me.m_UserDialog.ShowDialog()
        ' Only DialogResult.OK counts as success. Cancel, closing the window or any other result
        ' returns False.
        If Me.m_UserDialog.DialogResult = DialogResult.OK Then
            Return True
        Else
            Return False
        End If

    End Function


#Region " COM GUIDs "
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "5134c702-585d-4857-8dd7-105fe13f7e1c"
    Public Const InterfaceId As String = "4e36d5bd-1867-4c1d-a25d-eff4c19fca36"
    Public Const EventsId As String = "fc70153d-1932-4c33-9bc0-4523006a7142"
#End Region


End Class


''' <summary>
''' Friend value holder for one article line, reachable only inside this assembly, so COM clients
''' create lines solely through AddArtikelItem. The initial "" and 0 values are overwritten there,
''' since AddArtikelItem sets all nine properties.
''' </summary>
Class ReceiptItem
    Private m_EAN As String = ""
    Private m_ArtikelName As String = ""
    Private m_Zusatz As String = ""
    Private m_LangText As String = ""
    Private m_Anzahl As Double = 0
    Private m_Einheit As String = ""
    Private m_SteuerSatz As Double = 0
    Private m_EinzelPreis As Double = 0
    Private m_GesamtPreis As Double = 0

    Friend Property EAN() As String
        Get
            Return m_EAN
        End Get
        Set(value As String)
            m_EAN = value
        End Set
    End Property

    Friend Property Zusatz() As String
        Get
            Return m_Zusatz
        End Get
        Set(value As String)
            m_Zusatz = value
        End Set
    End Property

    Friend Property ArtikelName() As String
        Get
            Return m_ArtikelName
        End Get
        Set(value As String)
            m_ArtikelName = value
        End Set
    End Property


    Friend Property LangText() As String
        Get
            Return m_LangText
        End Get
        Set(value As String)
            m_LangText = value
        End Set
    End Property


    ''' <summary>
    ''' The quantity is a Double, so fractional amounts such as 0.5 of a unit are accepted.
    ''' </summary>
    Friend Property Anzahl() As Double
        Get
            Return m_Anzahl
        End Get
        Set(value As Double)
            m_Anzahl = value
        End Set
    End Property
    Friend Property Einheit() As String
        Get
            Return m_Einheit
        End Get
        Set(value As String)
            m_Einheit = value
        End Set
    End Property
    Friend Property SteuerSatz() As Double
        Get
            Return m_SteuerSatz
        End Get
        Set(value As Double)
            m_SteuerSatz = value
        End Set
    End Property
    Friend Property EinzelPreis() As Double
        Get
            Return m_EinzelPreis
        End Get
        Set(value As Double)
            m_EinzelPreis = value
        End Set
    End Property
    ''' <summary>
    ''' The line total is kept exactly as supplied by the caller. No accessor recomputes it from
    ''' Anzahl and EinzelPreis.
    ''' </summary>
    Friend Property GesamtPreis() As Double
        Get
            Return m_GesamtPreis
        End Get
        Set(value As Double)
            m_GesamtPreis = value
        End Set
    End Property
End Class

''' <summary>
''' Friend value holder for one tax-rate summary line, filled by AddSteuerItem, which assigns all
''' five properties. The field initializers therefore only show through if an instance is read
''' before that assignment.
''' </summary>
Class ReceiptSteuerItem
    Private m_SteuerSatz As Double = 0
    Private m_SteuerText As String = ""
    Private m_GesamtSteuer As Double = 0
    Private m_GesamtNetto As Double = 0
    Private m_GesamtBrutto As Double = 0

    Friend Property SteuerSatz() As Double
        Get
            Return m_SteuerSatz
        End Get
        Set(value As Double)
            m_SteuerSatz = value
        End Set
    End Property
    Friend Property SteuerText() As String
        Get
            Return m_SteuerText
        End Get
        Set(value As String)
            m_SteuerText = value
        End Set
    End Property
    Friend Property GesamtSteuer() As Double
        Get
            Return m_GesamtSteuer
        End Get
        Set(value As Double)
            m_GesamtSteuer = value
        End Set
    End Property
    Friend Property GesamtNetto() As Double
        Get
            Return m_GesamtNetto
        End Get
        Set(value As Double)
            m_GesamtNetto = value
        End Set
    End Property
    Friend Property GesamtBrutto() As Double
        Get
            Return m_GesamtBrutto
        End Get
        Set(value As Double)
            m_GesamtBrutto = value
        End Set
    End Property
End Class
