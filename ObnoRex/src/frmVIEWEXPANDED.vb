''' <summary>
''' Shows every row of one multi-value property. FormMAIN sets Text and Tag (the property name)
''' and hands over the rows with FillDataTableManually, again on each acquisition while the form
''' exists.
''' </summary>
Public Class frmVIEWEXPANDED

    Public Sub FillDataTableManually(ByVal Dt As DataTable)
        gridVIEW.DataSource = Dt
    End Sub

End Class
