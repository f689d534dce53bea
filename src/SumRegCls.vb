Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' 硬件加密: the machine code and the licence key expected for it. Both are MD5 digests in hex,
''' repeated UserInt times and cut to the asked length.
''' </summary>
Public Class SumRegCls

    '获取机器码: the same on every run on one machine
    Public Function GetUserCode(ByVal UserKey As String, ByVal UserInt As Short, ByVal CodeLength As Integer) As String
        Dim MachineStr As String = Environment.MachineName & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.Platform.ToString
        Return HashCode(MachineStr, UserKey, UserInt, CodeLength)
    End Function

    '计算注册码
    Public Function GetRegCode(ByVal UserCode As String, ByVal UserKey As String, ByVal UserInt As Short, ByVal KeyNum As Short) As String
        Return HashCode(UserCode, UserKey, UserInt, KeyNum)
    End Function

    Private Function HashCode(ByVal Str As String, ByVal UserKey As String, ByVal UserInt As Short, ByVal CodeLength As Integer) As String
        Dim md5 As MD5 = MD5.Create()
        Dim i As Integer
        For i = 1 To UserInt
            Str = BitConverter.ToString(md5.ComputeHash(Encoding.UTF8.GetBytes(Str & UserKey))).Replace("-", "")
        Next
        Return Left(Str, CodeLength)
    End Function
End Class
