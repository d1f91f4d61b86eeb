''' <summary>
''' Prints a label format through BarTender's command line.
''' </summary>
Public Class clsBartenderCommand

    ''' <summary>
    ''' Starts BarTender (g_strBartenderPath) on the label format, which prints from its own data
    ''' file and exits. True when BarTender ended without an error.
    ''' </summary>
    Public Function OpenLabelAndPrint(ByVal strLabelFormat As String) As Boolean
        Dim psiBarTender As New ProcessStartInfo(g_strBartenderPath, "/F=""" & strLabelFormat & """ /P /X")
        psiBarTender.UseShellExecute = False
        Using prcBarTender As Process = Process.Start(psiBarTender)
            prcBarTender.WaitForExit()
            Return prcBarTender.ExitCode = 0
        End Using
    End Function

End Class
