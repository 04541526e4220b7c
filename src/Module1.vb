Option Explicit On




Module Module1



    Public Sub WriteError(ByVal sStr As String)

        Dim sFileNum As Integer
        sFileNum = FreeFile()
        ' Output mode replaces the file, so only the latest message is kept.
        FileOpen(sFileNum, Application.StartupPath & "\Errors\OlMailErr.txt", OpenMode.Output)
        PrintLine(sFileNum, Now.ToString & "    " & sStr & "     " & Command())
        FileClose(sFileNum)

    End Sub

End Module
