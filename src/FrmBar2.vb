''' <summary>
''' Form whose load handler is empty, adding no behavior.
''' </summary>
Public Class FrmBar2

    Private Sub FrmBar2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
