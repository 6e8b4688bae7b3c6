Imports System.IO
Imports System.Windows.Forms
Imports Ionic.Zip
Imports Xunit

Public Class Form1Tests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own uniquely named temp folder to serve files from. Dispose deletes it,
    ''' along with anything written into it.
    ''' </summary>
    Private ReadOnly served As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    ''' <summary>
    ''' This counts windows other than the form under test that the timer closed. Tests read a
    ''' nonzero count as evidence that Form1 reported a failure in a message box.
    ''' </summary>
    Private messages As Integer

    ' Serves Version.txt (when given) and Update.zip (when given) from a file:// DownloadUrl, then opens Form1
    ' as the program does; message boxes are counted and closed.
    Private Function Open(version As String, Optional zip As ZipFile = Nothing) As Updater.Form1
        Directory.CreateDirectory(served)
        If version IsNot Nothing Then File.WriteAllText(Path.Combine(served, "Version.txt"), version)
        If zip IsNot Nothing Then zip.Save(Path.Combine(served, "Update.zip"))
        Updater.My.MySettings.Default("DownloadUrl") = New Uri(served).AbsoluteUri & "/"
        Dim form As New Updater.Form1()
        Dim closer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    ' ToArray copies the list first, because closing a form
                                    ' changes Application.OpenForms while it is being enumerated.
                                    For Each message As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToArray()
                                        message.Close()
                                        messages += 1
                                    Next
                                End Sub
        ' The timer is disposed with the form, so it stops closing windows once the test ends.
        AddHandler form.Disposed, Sub() closer.Dispose()
        form.Show()
        ' This waits until either Label3 has text after its prefix (the version was compared) or a
        ' message box was closed (the download failed).
        PumpUntil(Function() form.Label3.Text <> "Update Available: " OrElse messages > 0)
        Return form
    End Function

    ''' <summary>
    ''' This pumps the message loop by hand, because tests never call Application.Run. After 20
    ''' seconds it returns quietly and leaves the failure to the caller's assertions.
    ''' </summary>
    Private Shared Sub PumpUntil(done As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(20)
        While Not done() AndAlso Date.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(served) Then Directory.Delete(served, True)
    End Sub

    <Fact>
    Public Sub ShowsTargetVersionAsMajorMinor()
        Using form = Open("1.1.0.0")
            Assert.Equal("1.1", form.Label1.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The cases are a newer version, the same version and an unparsable version.
    ''' </summary>
    <Theory>
    <InlineData("1.2.0.0", "Update Available: Yes", "1.2.0.0", True)>
    <InlineData("1.1.0.0", "Update Available: No", "None", False)>
    <InlineData("not a version", "Update Available: No", "None", False)>
    Public Sub ComparesDownloadedVersionWithTarget(version As String, available As String, shown As String, canDownload As Boolean)
        Using form = Open(version)
            Assert.Equal(available, form.Label3.Text)
            Assert.Equal(shown, form.Label2.Text)
            Assert.Equal(canDownload, form.Button1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub VersionDownloadFailureIsShownNotCompared()
        ' Passing Nothing writes no Version.txt, so the version download has nothing to fetch.
        Using form = Open(Nothing)
            Assert.True(messages > 0)
            Assert.Equal("Update Available: ", form.Label3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadUnpacksUpdateIntoProgramFolder()
        Dim folder As String = Updater.My.Application.Info.DirectoryPath
        Dim exe As String = Path.Combine(folder, "Batch Image Converter.exe")
        Dim original As Byte() = File.ReadAllBytes(exe)
        Dim work As String = Path.Combine(served, "work")
        Directory.CreateDirectory(work)
        Dim zip As New ZipFile()
        zip.AddEntry("Batch Image Converter.exe", "new")
        ' The parent-relative entry is checked below: it must not land in or beside the program
        ' folder.
        zip.AddEntry("../outside.txt", "escaped")
        Dim before As String = Environment.CurrentDirectory
        ' The working directory is pointed at an empty folder so that any stray files left there
        ' are caught further down.
        Environment.CurrentDirectory = work
        Try
            Using form = Open("1.2.0.0", zip)
                form.Button1.PerformClick()
                form.Button1.PerformClick()
                ' The label returning to "No" marks the end of the update.
                PumpUntil(Function() form.Label3.Text = "Update Available: No")
                Assert.Equal("new", File.ReadAllText(exe))
                Assert.False(File.Exists(Path.Combine(folder, "outside.txt")))
                Assert.False(File.Exists(Path.Combine(folder, "..", "outside.txt")))
                Assert.Empty(Directory.GetFiles(work))
                Assert.Equal("None", form.Label2.Text)
                Assert.False(form.Button1.Enabled)
                Assert.False(File.Exists(Path.Combine(folder, "Version.txt")))
            End Using
        Finally
            Environment.CurrentDirectory = before
            ' Restoring the executable lets later tests and runs read its original file version.
            File.WriteAllBytes(exe, original)
        End Try
    End Sub

    <Fact>
    Public Sub UpdateDownloadFailureIsShownNotUnpacked()
        ' No Update.zip is served, so the update download fails and the label and button must keep
        ' their state.
        Using form = Open("1.2.0.0")
            form.Button1.PerformClick()
            PumpUntil(Function() messages > 0)
            Assert.True(messages > 0)
            Assert.Equal("Update Available: Yes", form.Label3.Text)
            Assert.True(form.Button1.Enabled)
        End Using
    End Sub
End Class
