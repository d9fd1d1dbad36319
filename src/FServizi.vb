''' <summary>
''' Only paints itself with the current background and text colours.
''' </summary>
Public Class FServizi

    Private Sub FServizi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Col(0)
        Me.ForeColor = Col(1)
    End Sub

End Class
