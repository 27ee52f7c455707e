Module Module1

    Public np As Integer
    Public nfitot As Integer
    Public fileName As String
    Public fileNameTo As String
    Public serfolderid As String
    Public OKCopyFiles As Boolean
    Public procDownload() As Process
    Public procZentadex() As Process
    Public OKSer2 As Boolean

    ''' <summary>
    ''' Quavono is rechecked before each file, so a program restarted mid-update stops the copy.
    ''' Existing targets are overwritten. nfitot counts only successful copies, and any failure
    ''' clears OKCopyFiles.
    ''' </summary>
    Sub CopyNewFile(ByVal theFileFrom As String, ByVal theFileTo As String)
        Try
            procZentadex = Process.GetProcessesByName("Quavono")
            If procZentadex.Length > 0 Then
                OKCopyFiles = False
                Exit Sub
            End If
            My.Computer.FileSystem.CopyFile(theFileFrom, theFileTo, True)
            nfitot = nfitot + 1
        Catch ex As Exception
            OKCopyFiles = False
            MsgBox(ex.Message)
        End Try
    End Sub

End Module
