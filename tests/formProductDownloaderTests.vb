Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

'Starts the PS API stand-in (stubs/PSApi) once for the tests, on a free port of this machine.
Public Class PSApiStandIn
    Implements IDisposable
    ''' <summary>
    ''' Port is fixed once per fixture from FreePort, and the constructor passes it to PSApi.exe as
    ''' its only argument, which PSApi puts into its listening prefix.
    ''' </summary>
    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly StandIn As Process

    Public Sub New()
        ' Standard output is redirected so that the fixture can read the lines PSApi prints. Those
        ' are its start-up line and each EmailNotify it accepts.
        StandIn = Process.Start(New ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PSApi.exe") & " " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' This blocks until PSApi prints its first line, which comes only after Listener.Start. No
        ' test can send a request before the port accepts connections.
        StandIn.StandardOutput.ReadLine()                                           'Listening.
    End Sub

    ''' <summary>
    ''' Returns PSApi's next printed line, or Nothing if none comes within 5000 ms. A missing line
    ''' then fails the assertion instead of hanging the test run.
    ''' </summary>
    Public Function NextLine() As String
        Dim Line = StandIn.StandardOutput.ReadLineAsync()
        Return If(Line.Wait(5000), Line.Result, Nothing)
    End Function

    ''' <summary>
    ''' Binding to port 0 lets the system choose an unused loopback port. The listener is stopped at
    ''' once, so the port is handed back with nothing listening on it, which tests also use as an
    ''' address that never answers.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
    End Function

    ''' <summary>
    ''' PSApi's Main loops forever, so its process must be killed when the fixture is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.Kill()
    End Sub
End Class

''' <summary>
''' xUnit shares one PSApiStandIn across these tests but builds this class anew for each test, so
''' every test gets a fresh form.
''' </summary>
Public Class formProductDownloaderTests
    Implements IClassFixture(Of PSApiStandIn), IDisposable
    Private ReadOnly StandIn As PSApiStandIn
    Private ReadOnly PD As New formProductDownloader

    Public Sub New(StandIn As PSApiStandIn)
        Me.StandIn = StandIn
        ' A test that points the proxy at a dead port affects only itself, because each new
        ' instance sets the proxy back to PSApi's port here.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", StandIn.Port)    'As http_proxy does for the program.
        PD.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PD.Close()
    End Sub

    'Clicks a button that opens a modal window, and hands that window to Answer once it shows.
    Private Sub ClickAndAnswer(Button As Button, Answer As Action(Of Form))
        ' PerformClick does not return while the modal window is open. Timer ticks still run in
        ' the modal's message loop, so every 200 ms the handler looks for an open form whose Modal
        ' is true.
        Dim Timer As New Timer With {.Interval = 200}
        AddHandler Timer.Tick, Sub()
                                   Dim Modal = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(Window) Window.Modal)
                                   ' Stopping before calling Answer keeps a later tick from
                                   ' handing the same window over twice.
                                   If Modal IsNot Nothing Then Timer.Stop() : Answer(Modal)
                               End Sub
        Timer.Start()
        Button.PerformClick()
        ' This is reached only after the modal has closed and PerformClick has returned.
        Timer.Dispose()
    End Sub

    'Reads the text of the message box that a click opens (Mono's box keeps it in msgbox_text), and closes the box.
    Private Function MessageBoxText(Button As Button) As String
        Dim Text As String = Nothing
        ClickAndAnswer(Button, Sub(Box)
                                   ' GetValue returns an Object, which is then assigned to the
                                   ' String.
                                   Text = Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)
                                   Box.Close()
                               End Sub)
        Return Text
    End Function

    Private Sub Download(CustomerID As String, InstallCode As String)
        ' The temp path always exists, so the folder box is filled with a real folder.
        PD.tboxDestinationFolder.Text = Path.GetTempPath
        PD.tboxCustomerID.Text = CustomerID
        PD.tboxInstallCode.Text = InstallCode
        PD.butnDownload.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheFormWithItsResourcesAndOnlyTheRequestOpen()
        Assert.Equal("PS.PD (Product Downloader)", PD.Text)
        Assert.Contains("InstallCode", PD.tboxInstructions.Text)
        Assert.NotNull(PD.pboxEmail.Image)
        Assert.NotNull(PD.PictureBox2.Image)
        Assert.NotNull(PD.Icon)
        Assert.False(PD.butnDownload.Enabled Or PD.butnClear.Enabled Or PD.butnRunInstallFile.Enabled Or PD.butnNewInstallCode.Enabled)
    End Sub

    <Fact>
    Public Sub DownloadOpensOnlyOnceCustomerIDInstallCodeAndFolderAreFilled()
        PD.tboxCustomerID.Text = "C1001"
        PD.tboxInstallCode.Text = "IC-7Q2M-4K8D"
        Assert.False(PD.butnDownload.Enabled)
        PD.tboxDestinationFolder.Text = Path.GetTempPath
        PD.tboxCustomerID.Text = "   "
        Assert.False(PD.butnDownload.Enabled)
        PD.tboxCustomerID.Text = "C1001"
        Assert.True(PD.butnDownload.Enabled)
        PD.tboxInstallCode.Text = ""
        Assert.False(PD.butnDownload.Enabled)
    End Sub

    <Fact>
    Public Sub SelectDestinationFolderPutsTheChosenFolderInTheFolderBox()
        ' A new randomly named folder cannot be confused with a folder chosen in an earlier run.
        Dim Folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
        Directory.SetCurrentDirectory(Folder)                                       'The dialog opens on the current directory.
        ' The dialog is accepted without navigating, so the chosen folder is the one it opened on.
        ClickAndAnswer(PD.butnDestinationFolder, Sub(Dialog) CType(Dialog.AcceptButton, Button).PerformClick())
        Assert.Equal(Folder, PD.tboxDestinationFolder.Text)
    End Sub

    <Fact>
    Public Sub DownloadOfAnExpiredInstallCodeOffersANewInstallCode()
        ' PSApi answers any CustomerID and InstallCode pair on record with WARNING|InstallCode
        ' expired, never with an install file.
        Download("C1001", "IC-7Q2M-4K8D")
        Assert.Equal("InstallCode Expired!", PD.tboxMessage.Lines(0))
        Assert.True(PD.butnNewInstallCode.Enabled)
        Assert.False(PD.butnRunInstallFile.Enabled)
        Assert.True(PD.tboxCustomerID.ReadOnly And PD.tboxInstallCode.ReadOnly And Not PD.butnDestinationFolder.Enabled)
    End Sub

    <Fact>
    Public Sub DownloadRefusedShowsTheServersReasonOrThatItCannotBeReached()
        ' A CustomerID with no record makes InstallFile return ERROR|Unknown CustomerID. The form
        ' is expected to show this as "Error: Unknown CustomerID".
        Download("C9999", "IC-7Q2M-4K8D")
        Assert.Equal("Error: Unknown CustomerID", PD.tboxMessage.Lines(0))
        PD.butnClear.PerformClick()
        ' The port from FreePort has nothing listening on it, so the second download cannot
        ' connect.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", PSApiStandIn.FreePort)   'Nothing answers there.
        PD.butnDownload.PerformClick()
        Assert.StartsWith("Error contacting PS Server!", PD.tboxMessage.Text)
        Assert.False(PD.butnNewInstallCode.Enabled Or PD.butnRunInstallFile.Enabled)
    End Sub

    <Fact>
    Public Sub ClearResetKeepsTheRequestAndOpensItAgain()
        Download("C1001", "IC-7Q2M-4K8D")
        PD.butnClear.PerformClick()
        Assert.Equal("", PD.tboxMessage.Text)
        ' Clear empties only the message box and keeps all three inputs.
        Assert.Equal({"C1001", "IC-7Q2M-4K8D", Path.GetTempPath}, {PD.tboxCustomerID.Text, PD.tboxInstallCode.Text, PD.tboxDestinationFolder.Text})
        Assert.False(PD.tboxCustomerID.ReadOnly Or PD.tboxInstallCode.ReadOnly Or PD.butnClear.Enabled Or PD.butnNewInstallCode.Enabled)
        Assert.True(PD.butnDestinationFolder.Enabled And PD.butnDownload.Enabled)
    End Sub

    <Fact>
    Public Sub RequestANewInstallCodeNotifiesTheServerOrSaysItFailed()
        Download("C1002", "IC-3H9T-6W1B")
        Assert.StartsWith("New InstallCode request successful!", MessageBoxText(PD.butnNewInstallCode))
        ' EmailNotify prints this line only when CustomerID and ProductID appear on the same
        ' record. The line therefore shows both what the form sent and that PSApi accepted it.
        Assert.Equal("EmailNotify: CustomerID=C1002 ProductID=PSX-PRO EmailBody=New InstallCode Requested", StandIn.NextLine)
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", PSApiStandIn.FreePort)
        ' The proxy now points at a closed port, so the second request cannot reach PSApi.
        Assert.StartsWith("New InstallCode request failed!", MessageBoxText(PD.butnNewInstallCode))
    End Sub
End Class
