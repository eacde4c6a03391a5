''' <summary>
''' A small borderless "please wait" window. Callers set lblMSG, then Show and later Close it.
''' </summary>
Public Class frmWAIT

End Class
