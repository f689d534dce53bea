''' <summary>
''' Shows the "header:value" lines of the grid row that FrmGet.ViewCells puts in TextBox1.
''' </summary>
Public Class FrmView

End Class
