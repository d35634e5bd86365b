''' <summary>
''' An example till: it does what a till does through COM, and no more. It sends one receipt to
''' the portal at the base address given as its first argument, by default the stand-in portal's.
''' </summary>
Module Till

    ''' <summary>
    ''' SendData shows a Windows Forms dialog on this thread, as the tests drive it, and that needs
    ''' a single-threaded apartment.
    ''' </summary>
    <STAThread>
    Function Main(args As String()) As Integer
        Dim Receipt As New Receipt

        Receipt.SoftwareName = "Beispielkasse"
        ' Only a base address is given. The Account_SoapUrl setter appends drclient.php, with or
        ' without a trailing slash, so the default becomes that address followed by drclient.php.
        Receipt.Account_SoapUrl = If(args.Length > 0, args(0), "http://127.0.0.1:8765/")
        ' The portal must find this login and password on one account, or it answers 505. The
        ' contract must also be listed under that account, or it answers 508.
        Receipt.Account_LoginName = "kasse01"
        Receipt.Account_LoginPWD = "geheim"
        Receipt.Account_Vertrag = "V-1001"

        Receipt.Firma_Name = "Bäckerei Korn & Co."
        Receipt.Firma_Strasse = "Mühlenweg 3"
        Receipt.Firma_PLZ = "12345"
        Receipt.Firma_Ort = "Musterstadt"
        Receipt.Firma_SteuerNummer = "12/345/67890"

        Receipt.Kunde_Nummer = "K-42"
        Receipt.Kunde_Name = "Erika Mustermann"

        Receipt.Beleg_Nummer = "1001"
        Receipt.Beleg_Datum = "15.12.2026"
        Receipt.Beleg_Zeit = "10:30"
        Receipt.Beleg_Mitarbeiter = "Anna"
        ' The amounts agree: net 10 plus tax 1.9 gives gross 11.9, and 20 given minus 11.9 leaves
        ' 8.1 change.
        Receipt.Beleg_Brutto = 11.9
        Receipt.Beleg_Netto = 10
        Receipt.Beleg_Steuer = 1.9
        Receipt.Beleg_ZahlArt = "Bar"
        Receipt.Beleg_Gegeben = 20
        Receipt.Beleg_RueckGeld = 8.1

        Receipt.TSE_SerialNumber = "TSE-0001"
        Receipt.TSE_Signatur = "c2lnbmF0dXI="
        Receipt.TSE_ClientID = "KASSE-1"
        Receipt.TSE_TimeFormat = "unixTime"
        Receipt.TSE_HashAlgorithmus = "SHA256"
        Receipt.TSE_StartDateTime = "2026-12-15T10:29:40"
        Receipt.TSE_StopDateTime = "2026-12-15T10:30:05"
        Receipt.TSE_TransactionNumber = 815
        Receipt.TSE_SignaturCount = 1630

        ' The line totals 4.76 and 2 × 2.62 = 5.24 add up to the net 10. The tax item repeats 19 %
        ' of 10 = 1.9 over gross 11.9.
        Receipt.AddArtikelItem("4001234567890", "Vollkornbrot", "", "Roggen, 750 g", 1, "Stk", 19, 4.76, 4.76)
        Receipt.AddArtikelItem("4009876543210", "Kaffee", "Becher", "", 2, "Stk", 19, 2.62, 5.24)
        Receipt.AddSteuerItem(19, "MwSt 19 %", 10, 11.9, 1.9)

        Dim Result As Boolean = Receipt.SendData()
        Console.WriteLine("SendData: " & Result)
        ' The exit code is 0 when the portal accepted the receipt and 1 otherwise, so a script can
        ' test it.
        Return If(Result, 0, 1)
    End Function

End Module
