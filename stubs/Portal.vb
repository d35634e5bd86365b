''' <summary>
''' Stand-in for the receipt portal's drclient.php, which can't be had here. It listens on
''' 127.0.0.1 at the port given first on the command line, checks each post against portal.xml
''' beside the program and answers with the portal's bare number. A receipt that passes is stored
''' in the card's folder under the folder given second on the command line.
''' </summary>
Public Module Portal

    Private Data As New XmlDocument
    Private Folder As String

    Sub Main(args As String())
        Data.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "portal.xml"))
        Folder = args(1)

        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        Listener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & args(0) & "/drclient.php")

        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            If Context.Request.HttpMethod <> "POST" OrElse Not Context.Request.Url.AbsolutePath.EndsWith("/drclient.php") Then
                Context.Response.StatusCode = 404
                Context.Response.Close()
                Continue Do
            End If

            ' The form body: name=value pairs joined by "&", each part URL-encoded.
            Dim Fields As New Dictionary(Of String, String)
            Using Reader As New StreamReader(Context.Request.InputStream, Encoding.UTF8)
                For Each Pair As String In Reader.ReadToEnd().Split("&"c)
                    Dim Parts() As String = Pair.Split(New Char() {"="c}, 2)
                    If Parts.Length = 2 Then Fields(WebUtility.UrlDecode(Parts(0))) = WebUtility.UrlDecode(Parts(1))
                Next
            End Using

            Dim Code As Integer = Answer(Fields)
            Console.WriteLine(Field(Fields, "UserCardNumber") & " " & Code)
            Dim Body() As Byte = Encoding.ASCII.GetBytes(Code.ToString())
            Context.Response.OutputStream.Write(Body, 0, Body.Length)
            Context.Response.Close()
        Loop
    End Sub

    Private Function Field(Fields As Dictionary(Of String, String), Name As String) As String
        If Fields.ContainsKey(Name) Then Return Fields(Name)
        Return ""
    End Function

    ''' <summary>
    ''' The first node of the list whose attribute holds the value, or Nothing.
    ''' </summary>
    Private Function Find(Nodes As XmlNodeList, Attribute As String, Value As String) As XmlElement
        For Each Node As XmlElement In Nodes
            If Node.GetAttribute(Attribute) = Value Then Return Node
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks the post in the order of the portal's codes and stores the receipt when all pass.
    ''' </summary>
    Private Function Answer(Fields As Dictionary(Of String, String)) As Integer
        Dim AccountID As String = Field(Fields, "AccountID")
        Dim AccountPWD As String = Field(Fields, "AccountPWD")
        Dim Card As String = Field(Fields, "UserCardNumber")
        Dim Xml As String = Field(Fields, "XMLData").Replace("##amp##", "&amp;")

        If AccountID = "" Then Return 501
        If AccountPWD = "" Then Return 502
        If Card = "" Then Return 503
        If Find(Data.SelectNodes("/Portal/Card"), "Nummer", Card) Is Nothing Then Return 504

        Dim Account As XmlElement = Nothing
        For Each Node As XmlElement In Data.SelectNodes("/Portal/Account")
            If Node.GetAttribute("ID") = AccountID AndAlso Node.GetAttribute("PWD") = AccountPWD Then Account = Node
        Next
        If Account Is Nothing Then Return 505
        If Account.GetAttribute("Locked") = "True" Then Return 506

        Dim Receipt As New XmlDocument
        Try
            Receipt.LoadXml(Xml)
        Catch ex As XmlException
            Return 507
        End Try
        If Receipt.DocumentElement.Name <> "Receipt" Then Return 507

        Dim Vertrag As XmlElement = Find(Account.SelectNodes("Vertrag"), "Nummer", Field(Fields, "AccountVertrag"))
        If Vertrag Is Nothing Then Return 508
        If Vertrag.GetAttribute("Locked") = "True" Then Return 509

        Try
            Dim CardFolder As String = Path.Combine(Folder, Card)
            Directory.CreateDirectory(CardFolder)
            File.WriteAllText(Path.Combine(CardFolder, (Directory.GetFiles(CardFolder).Length + 1) & ".xml"), Xml)
        Catch ex As Exception
            Return 500
        End Try
        Return 200
    End Function

End Module
