''' <summary>
''' Yes/No dialog: Yes closes it with OK and No with Cancel. Toggling the checkbox writes its state
''' into the DoNotShowOutlierDeactivateUndoForm setting and saves it at once.
''' </summary>
Public Class UndoForm
    Private Sub No_Btn_Click(sender As Object, e As EventArgs) Handles No_Btn.Click

        DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub Yes_Btn_Click(sender As Object, e As EventArgs) Handles Yes_Btn.Click

        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub DoNotShowAgain_CB_CheckedChanged(sender As Object, e As EventArgs) Handles DoNotShowAgain_CB.CheckedChanged

        Belreno.PM.MainLevel.DoNotShowOutlierDeactivateUndoForm = DoNotShowAgain_CB.Checked
        Belreno.PM.SaveMemoryNow()

    End Sub

End Class
