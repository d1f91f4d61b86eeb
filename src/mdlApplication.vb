Module mdlApplication

    ' *************** Logging Messages *******************
    Public Sub Logging(ByVal strMessage As String)

        Try

            ' Any logging failure is swallowed, so writing a log entry can never stop the caller.
            clsDbxLogging.Insert(Now, strMessage)

        Catch ex As Exception

            Debug.Write("")

        End Try

    End Sub

    ' ********** Convert to Hex ************
    Public Function ConvertStringToHexidecimal(ByVal strData As String) As String

        Dim strHex As String = ""

        While strData.Length > 0
            Dim Hexascii As String
            ' Each character becomes its character code in hex, so "AB" gives "4142".
            Hexascii = Hex(Asc(strData.Substring(0, 1)))
            strHex = strHex & Hexascii
            strData = strData.Substring(1, strData.Length - 1)
        End While

        Return strHex

    End Function

    ' ********** Convert From Hex *********
    Public Function ConvertHexidecimalToString(ByVal hextext As String) As String

        Dim x As Long
        Dim ASCIIVal As String
        Dim strASCIItext As String
        Dim HexLength As Long

        strASCIItext = ""
        HexLength = Len(hextext)
        For x = 1 To HexLength
            ASCIIVal = Mid(hextext, CInt(x), 2)
            strASCIItext = strASCIItext & Chr(CInt(Val("&h" & ASCIIVal)))
            ' Together with Next this steps x by 2, so each pass reads one two-digit pair and
            ' "4142" gives back "AB".
            x = x + 1
        Next

        ConvertHexidecimalToString = strASCIItext

    End Function

End Module
