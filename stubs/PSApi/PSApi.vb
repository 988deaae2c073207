'Stand-in for the vendor's PS API server (a licence server), which can't be had here.
'It answers PS.PD's two requests from the InstallCodes on record in InstallCodes.txt (CustomerID|InstallCode|ProductID).
'As a licence server stand-in it always refuses: it never sends an install file, and every InstallCode on record is expired.
'Usage: mono PSApi.exe PORT, then point PS.PD at it with http_proxy=http://127.0.0.1:PORT
Imports System.IO
Imports System.Net

Module PSApi
    Private ReadOnly InstallCodes As String()() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "InstallCodes.txt")).Select(Function(Line) Split(Line, "|")).ToArray

    Sub Main(args As String())
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://psapi.obrera.example:" & args(0) & "/")
        Listener.Start()
        Console.WriteLine("PS API stand-in listening on port " & args(0))
        Do
            Dim Context As HttpListenerContext = Listener.GetContext
            Dim Query = Context.Request.QueryString
            Dim Answer As String
            Select Case Context.Request.Url.AbsolutePath
                Case "/PS_api/ManageLicense/InstallFile"
                    Answer = InstallFile(Query("CustomerID"), Query("InstallCode"))
                Case "/PS_api/EmailNotify"
                    Answer = EmailNotify(Query("ProductID"), Query("CustomerID"), Query("EmailBody"))
                Case Else
                    Answer = "ERROR|Unknown task"
            End Select
            Dim Body As Byte() = Text.Encoding.UTF8.GetBytes("""" & Answer & """")
            Context.Response.ContentType = "application/json; charset=UTF-8"
            Context.Response.OutputStream.Write(Body, 0, Body.Length)
            Context.Response.Close()
        Loop
    End Sub

    Private Function InstallFile(CustomerID As String, InstallCode As String) As String
        Dim Issued = InstallCodes.Where(Function(Record) Record(0) = CustomerID).ToArray
        If Issued.Length = 0 Then Return "ERROR|Unknown CustomerID"
        Dim Match = Issued.FirstOrDefault(Function(Record) Record(1) = InstallCode)
        If Match Is Nothing Then Return "ERROR|Wrong InstallCode"
        Return "WARNING|InstallCode expired|" & Match(2)
    End Function

    Private Function EmailNotify(ProductID As String, CustomerID As String, EmailBody As String) As String
        If Not InstallCodes.Any(Function(Record) Record(0) = CustomerID AndAlso Record(2) = ProductID) Then Return "ERROR|No such product on record for this customer"
        Console.WriteLine("EmailNotify: CustomerID=" & CustomerID & " ProductID=" & ProductID & " EmailBody=" & EmailBody)
        Return "SUCCESS"
    End Function
End Module
