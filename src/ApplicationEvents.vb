Namespace My
    Partial Friend Class MyApplication
        '主窗口关闭后结束程序，不等仍在取网页的采集线程
        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
            End
        End Sub
    End Class
End Namespace
