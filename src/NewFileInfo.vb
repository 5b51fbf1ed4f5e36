''' <summary>
''' A form with no logic of its own; clicking Button1 closes it.
''' </summary>
Public Class NewFileInfo

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
