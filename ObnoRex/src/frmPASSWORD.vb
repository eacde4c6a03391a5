''' <summary>
''' Asks for one line of text. OK and Cancel close it through their DialogResult; the caller
''' reads txtPW and does any comparing. The password mask can be cleared to use it as an
''' input box.
''' </summary>
Public Class frmPASSWORD

End Class
