' Launches files or web addresses through the operating system shell, and opens one of two fixed
' web pages depending on whether an order string is given.
Imports System.Diagnostics

Module common
    Friend Function ExecuteFile(ByVal FileName As String) As Boolean
        Dim p As Process = New Process
        p.StartInfo.FileName = FileName
        ' With shell execution, the shell picks the handler, so a URL opens in the default
        ' browser.
        p.StartInfo.UseShellExecute = True
        p.StartInfo.RedirectStandardOutput = False
        p.Start()
        ' Start throws when launching fails, so this reports True only after a successful start.
        ExecuteFile = True
        p.Dispose()
    End Function
    Friend Sub showWebsite(Optional ByVal order As String = "")
        Try
            ' An empty order (the default) selects the second page.
            If order <> "" Then
                common.ExecuteFile("http://www.seldaren.net/LANVAFENWeb/NU/About/Products/Grabber/Unlock.aspx")
            Else
                common.ExecuteFile("http://www.seldaren.net/grabber/")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Module
