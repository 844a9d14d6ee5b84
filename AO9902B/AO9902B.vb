' Keeps FTP connection settings for a Windows form and downloads one POS data file from an FTP
' server into a local folder. On load the saved settings fill the text boxes; F9 writes the boxes
' back to My.Settings and F12 closes the form. Started with the argument EXEC, the form runs the
' download at once with the saved settings and then closes, so a scheduled run needs no input. The
' download lists the remote folder, keeps the greatest matching name, and writes it under the
' local folder only after checking that the path stays inside that folder.
Imports System.Net
Imports System.IO

Public Class AO9902B

    Private Sub AO9902B_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim args As String() = System.Environment.GetCommandLineArgs()

        If args.Length > 1 Then
            'コマンドラインで指定があった場合ファイルのインポートを実行後、画面を閉じる
            If args(1).ToUpper() = "EXEC" Then
                ' ReceivePOSData reads My.Settings, not the text boxes, so only values saved
                ' earlier with F9 affect a scheduled run.
                ReceivePOSData()
                Me.Close()
            End If
        End If

        'ファンクション使用可否・ガイド
        EnabledFunctions(FunctionKey.F9) = True
        FunctionGuide(FunctionKey.F9) = "入力完了"

        EnabledFunctions(FunctionKey.F12) = True
        FunctionGuide(FunctionKey.F12) = "終了"

        txtFTPServer.Text = My.Settings.FTPServer
        txtUserID.Text = My.Settings.UserID
        txtPassword.Text = My.Settings.Password
        txtRemoteFolder.Text = My.Settings.RemoteFolder
        txtFileName.Text = My.Settings.FileName
        txtLocalFolder.Text = My.Settings.LocalFolder

    End Sub

    Private Sub btnReferFolder_Click(sender As Object, e As EventArgs) Handles btnReferFolder.Click
        Dim fb As New FolderBrowserDialog()

        If txtLocalFolder.Text <> String.Empty Then
            fb.SelectedPath = txtLocalFolder.Text
        End If

        If fb.ShowDialog() = DialogResult.OK Then
            txtLocalFolder.Text = fb.SelectedPath
        End If
    End Sub

    Private Sub AO9902B_FunctionKeyDown(sender As Object, e As KeyEventArgs) Handles Me.FunctionKeyDown
        If e.KeyCode = Keys.F9 Then
            ''確定
            My.Settings.FTPServer = txtFTPServer.Text
            My.Settings.UserID = txtUserID.Text
            My.Settings.Password = txtPassword.Text
            My.Settings.RemoteFolder = txtRemoteFolder.Text
            My.Settings.FileName = txtFileName.Text
            My.Settings.LocalFolder = txtLocalFolder.Text
            MsgBox("設定を保存しました。", vbInformation, "AI発注システム")
        ElseIf e.KeyCode = Keys.F12 Then
            '終了
            Me.Close()
        End If
    End Sub

#Region "POSデータ受信処理"

    Private Sub ReceivePOSData()
        Dim fileNamePattern As String = My.Settings.FileName
        Dim datePlaceholder As String = "yymmdd"
        ' The lowercase token "yymmdd" is replaced by yesterday's date as six digits; Replace is
        ' case-sensitive, so a pattern written with "YYMMDD" keeps its token.
        Dim fileName As String = fileNamePattern.Replace(datePlaceholder, Today.AddDays(-1).ToString("yyMMdd"))

        ' The pattern is split at its first '*': for "POS240*.csv" the prefix is "POS240" and the
        ' suffix ".csv", which are used to find names in the listing text.
        Dim fileNamePrefix As String = fileName.Substring(0, fileName.IndexOf("*"))
        Dim fileNameSuffix As String = fileName.Substring(fileName.IndexOf("*") + 1)

        Dim remoteFolder As String = My.Settings.RemoteFolder.Replace("\", "/")
        If remoteFolder.StartsWith("/") Then
            remoteFolder = remoteFolder.Substring(1)
        End If
        If remoteFolder.EndsWith("/") = False Then
            remoteFolder &= "/"
        End If

        ' The wildcard name goes into the listing URL so the server filters the entries; requests
        ' use active mode and drop the connection afterwards.
        Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(New Uri(String.Format("ftp://{0}/{1}{2}", My.Settings.FTPServer, remoteFolder, fileName)))
        request.Credentials = New System.Net.NetworkCredential(My.Settings.UserID, My.Settings.Password)
        request.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails
        request.KeepAlive = False
        request.UsePassive = False
        Dim response As FtpWebResponse = request.GetResponse
        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
        Dim fileList As String = reader.ReadToEnd
        reader.Close()
        response.Close()

        If fileList <> String.Empty Then
            Dim posDataFile As String = String.Empty
            Dim searchStartIndex As Integer = 0
            ' Each match runs from a prefix occurrence to the end of the next suffix occurrence,
            ' and the greatest by string comparison is kept. The search then resumes after that
            ' suffix, and the loop stops once it reaches the end of the text.
            While fileList.IndexOf(fileNamePrefix, searchStartIndex) <> -1
                Dim file As String = fileList.Substring(fileList.IndexOf(fileNamePrefix, searchStartIndex), fileList.IndexOf(fileNameSuffix, searchStartIndex) + fileNameSuffix.Length - fileList.IndexOf(fileNamePrefix, searchStartIndex))
                If file > posDataFile Then
                    posDataFile = file
                End If
                searchStartIndex = fileList.IndexOf(fileNameSuffix, searchStartIndex) + fileNameSuffix.Length
                If searchStartIndex >= fileList.Length Then
                    Exit While
                End If
            End While

            ' The chosen name must resolve inside the local folder, or an IOException stops the
            ' download.
            Dim localFilePath As String = GetLocalFilePath(My.Settings.LocalFolder, posDataFile)

            request = System.Net.WebRequest.Create(New Uri(String.Format("ftp://{0}/{1}{2}", My.Settings.FTPServer, remoteFolder, posDataFile)))
            request.Credentials = New System.Net.NetworkCredential(My.Settings.UserID, My.Settings.Password)
            request.Method = System.Net.WebRequestMethods.Ftp.DownloadFile
            request.KeepAlive = False
            ' Binary mode copies the bytes unchanged; FileMode.Create overwrites an existing local
            ' file, and data is copied in 1 KB chunks until Read returns 0.
            request.UseBinary = True
            request.UsePassive = False
            response = request.GetResponse
            Dim resStream As Stream = response.GetResponseStream()
            Dim fileStream As System.IO.FileStream = New System.IO.FileStream(localFilePath, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Dim buf(1023) As Byte
            While True
                Dim bytesRead As Integer = resStream.Read(buf, 0, buf.Length)
                If bytesRead = 0 Then
                    Exit While
                End If
                fileStream.Write(buf, 0, bytesRead)
            End While
            fileStream.Close()
            resStream.Close()
        End If

    End Sub

    ''' <summary>
    ''' Resolves name under baseFolder, using the current directory when baseFolder is empty. It
    ''' accepts the result if it starts with the base plus a separator or equals the base itself,
    ''' ignoring case; with base C:\in, "..\x" resolves to C:\x and throws.
    ''' </summary>
    Private Shared Function GetLocalFilePath(baseFolder As String, name As String) As String
        Dim basePath As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
        Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, name))
        Dim prefix As String = basePath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fullPrefix As String = fullPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        If Not fullPath.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) AndAlso
           Not String.Equals(fullPrefix, prefix, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("受信ファイル名が不正です。")
        End If
        Return fullPath
    End Function

#End Region

End Class
