Imports Ionic.Zip
Imports System.Net
Public Class Form1
    ''' <summary>
    ''' The installed program and the local copies of the version file and update archive are all
    ''' paths in the application's own folder.
    ''' </summary>
    Dim exepath As String = My.Application.Info.DirectoryPath & "\Batch Image Converter.exe"
    Dim txtpath As String = My.Application.Info.DirectoryPath & "\Version.txt"
    Dim zippath As String = My.Application.Info.DirectoryPath & "\Update.zip"
    ''' <summary>
    ''' The file names are appended straight to the DownloadUrl setting, so that setting must end
    ''' with a separator for them to land in its folder.
    ''' </summary>
    Dim zipurl As String = My.Settings.DownloadUrl & "Update.zip"
    Dim txturl As String = My.Settings.DownloadUrl & "Version.txt"
    Private WithEvents dwntxt As New Net.WebClient
    Private WithEvents dwnzip As New Net.WebClient

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load only starts the download; the version comparison runs in
        ' dwntxt_DownloadFileCompleted once the file is on disk.
        dwntxt.DownloadFileAsync(New Uri(txturl), txtpath)
        Label1.Text = GetFileVersionInfo(exepath).Major.ToString & "." & GetFileVersionInfo(exepath).Minor.ToString
    End Sub
    Private Sub dwntxt_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles dwntxt.DownloadFileCompleted
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
            Return
        End If
        Dim remoteVersion As Version = Nothing
        ' An empty or unparsable Version.txt becomes 0.0, which is never greater than the
        ' installed version, so no update is offered.
        If Not Version.TryParse(System.IO.File.ReadAllText(txtpath).Trim(), remoteVersion) Then remoteVersion = New Version(0, 0)
        If remoteVersion <= GetFileVersionInfo(exepath) Then
            Label3.Text = "Update Available: No"
            Label2.Text = "None"
            Button1.Enabled = False
        End If
        If remoteVersion > GetFileVersionInfo(exepath) Then
            Label3.Text = "Update Available: Yes"
            Label2.Text = System.IO.File.ReadAllText(txtpath)
            Button1.Enabled = True
        End If
    End Sub

    Private Function GetFileVersionInfo(ByVal filename As String) As Version
        ' Version.Parse throws if the executable's FileVersion is missing or is not dotted
        ' numbers.
        Return Version.Parse(FileVersionInfo.GetVersionInfo(filename).FileVersion)
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The IsBusy check keeps a repeated click from starting a second archive download.
        If Not dwnzip.IsBusy Then dwnzip.DownloadFileAsync(New Uri(zipurl), zippath)
    End Sub

    Private Sub dwnzip_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles dwnzip.DownloadFileCompleted
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
            Return
        End If
        Using zip As ZipFile = ZipFile.Read(zippath)
            Dim baseDir As String = System.IO.Path.GetFullPath(My.Application.Info.DirectoryPath)
            ' The trailing separator makes the prefix test below reject sibling folders, for
            ' example "App2" when the base is "App".
            If Not baseDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then baseDir &= System.IO.Path.DirectorySeparatorChar
            For Each entry As ZipEntry In zip
                Dim target As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseDir, entry.FileName))
                ' Entries whose names resolve outside the application folder, such as "..\x.dll",
                ' are skipped.
                If Not target.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then Continue For
                entry.Extract(baseDir, ExtractExistingFileAction.OverwriteSilently)
            Next
        End Using
        MsgBox("Batch Image Converter Updated")
        Label3.Text = "Update Available: No"
        Label2.Text = "None"
        Button1.Enabled = False
        ' Only the version file is removed; Update.zip stays on disk.
        System.IO.File.Delete(txtpath)
    End Sub
End Class
