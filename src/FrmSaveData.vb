Imports System.IO

''' <summary>
''' 高级导出: writes the ticked columns of MyDataGridView, tab-separated with a header line.
''' </summary>
Public Class FrmSaveData
    ''' <summary>
    ''' The grid to export, set by FrmGet before the form is shown.
    ''' </summary>
    Public MyDataGridView As DataGridView

    ''' <summary>
    ''' Adds one ticked entry per grid column, in column order, so each entry's index is its
    ''' column's index; Button1_Click relies on this when it reads CheckedIndices as column
    ''' positions.
    ''' </summary>
    Private Sub FrmSaveData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckedListBox1.Items.Clear()
        For Each Col As DataGridViewColumn In MyDataGridView.Columns
            CheckedListBox1.Items.Add(Col.HeaderText, True)
        Next
    End Sub

    '导出
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not (SoftRegTrue And DalvaBexTrue) Then
            MessageBox.Show("未注册，不能导出！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Title = "导出数据..."
        saveFileDialog1.Filter = "Execl files (*.xls)|*.xls|文本文档(*.txt)|*.txt"
        If saveFileDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub

        ' Any existing file is overwritten (append is False), and the text uses the system's
        ' default ANSI code page; choosing the .xls filter still gives tab-separated text, not a
        ' workbook.
        Dim sw As New StreamWriter(saveFileDialog1.FileName, False, System.Text.Encoding.Default)
        Dim tStr As String = ""
        Dim c, r As Integer
        ' A separator is added only once tStr is non-empty, so there is no leading tab; ticking
        ' columns 0 and 2 of 名称, 电话, 地址 gives 名称, a tab, then 地址.
        For Each c In CheckedListBox1.CheckedIndices    '列数
            If tStr <> "" Then tStr = tStr & ControlChars.Tab
            tStr = tStr & MyDataGridView.Columns(c).HeaderText
        Next
        sw.WriteLine(tStr)
        For r = 0 To MyDataGridView.Rows.Count - 1    '行数
            tStr = ""
            For Each c In CheckedListBox1.CheckedIndices
                If tStr <> "" Then tStr = tStr & ControlChars.Tab
                ' A cell whose Value is Nothing adds an empty string here, so every row keeps the
                ' same number of fields as the header.
                tStr = tStr & MyDataGridView.Rows(r).Cells(c).Value
            Next
            sw.WriteLine(tStr)
        Next
        sw.Close()
        MessageBox.Show("成功导出数据!", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
