''' <summary>
''' Window whose WebBrowser1 shows the translation site for the main form's Button2.
''' </summary>
Public Class FrmView

End Class
