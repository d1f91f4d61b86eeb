''' <summary>
''' Label printing through BarTender. The callers only create it; printing goes through clsBartenderCommand.
''' </summary>
Public Class clsBarTender
End Class
