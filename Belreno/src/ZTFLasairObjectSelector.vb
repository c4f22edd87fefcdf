''' <summary>
''' Hit-list picker shown modally by the survey readers when a search returns several objects: the
''' caller fills ObjectNames_CB.DataSource and the caption, and reads SelectedName after OK. The
''' Wide and SuperWide forms are the same picker with room for longer entries.
''' </summary>
Public Class ZTFLasairObjectSelector

    Public ReadOnly Property SelectedName As String
        Get
            Return CStr(ObjectNames_CB.SelectedItem)
        End Get
    End Property

    Private Sub ObjectNames_CB_DoubleClick(sender As Object, e As EventArgs) Handles ObjectNames_CB.DoubleClick
        OK_Btn.PerformClick()
    End Sub

End Class
