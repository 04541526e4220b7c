' Writes a timestamped message plus the raw command line to Errors\OlMailErr.txt, replacing the
' file's earlier contents.
Option Explicit On




Module Module1



    Public Sub WriteError(ByVal sStr As String)

        Dim nFileNum As Integer
        nFileNum = FreeFile()
        FileOpen(nFileNum, Application.StartupPath & "\Errors\OlMailErr.txt", OpenMode.Output)
        PrintLine(nFileNum, Now.ToString & "    " & sStr & "     " & Command())
        FileClose(nFileNum)

    End Sub

End Module
