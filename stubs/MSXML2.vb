' Stand-in for the COM component MSXML2 (XMLHTTP 6.0), which only Windows has. It is compiled into
' the program on non-Windows builds and does real HTTP through HttpWebRequest with the default
' proxy; only the members SumGetCls.GetHtmlCode calls are here.
Imports System.IO
Imports System.Net

Namespace Global.MSXML2

    Public Interface XMLHTTP60
        Sub open(ByVal bstrMethod As String, ByVal bstrUrl As String, Optional ByVal varAsync As Object = Nothing)
        Sub setRequestHeader(ByVal bstrHeader As String, ByVal bstrValue As String)
        Sub send(Optional ByVal varBody As Object = Nothing)
        ReadOnly Property readyState() As Integer
        ReadOnly Property responseBody() As Byte()
    End Interface

    Public Class XMLHTTP60Class
        Implements XMLHTTP60

        Private Request As HttpWebRequest
        Private State As Integer
        Private Body As Byte()

        Public Sub open(ByVal bstrMethod As String, ByVal bstrUrl As String, Optional ByVal varAsync As Object = Nothing) Implements XMLHTTP60.open
            Request = CType(WebRequest.Create(bstrUrl), HttpWebRequest)
            Request.Method = bstrMethod
            State = 1
        End Sub

        Public Sub setRequestHeader(ByVal bstrHeader As String, ByVal bstrValue As String) Implements XMLHTTP60.setRequestHeader
            If String.Equals(bstrHeader, "Referer", StringComparison.OrdinalIgnoreCase) Then
                Request.Referer = bstrValue
            Else
                Request.Headers(bstrHeader) = bstrValue
            End If
        End Sub

        ' Synchronous: returns when the whole body is read. Any status code still gives its body.
        Public Sub send(Optional ByVal varBody As Object = Nothing) Implements XMLHTTP60.send
            Dim Response As WebResponse = Nothing
            Try
                Response = Request.GetResponse()
            Catch ex As WebException When ex.Response IsNot Nothing
                Response = ex.Response
            Finally
                ' A thread aborted in GetResponse leaves Mono's request holding its connection.
                If Response Is Nothing Then Request.Abort()
            End Try
            Using Response
                Dim Buffer As New MemoryStream
                Response.GetResponseStream().CopyTo(Buffer)
                Body = Buffer.ToArray()
            End Using
            State = 4
        End Sub

        Public ReadOnly Property readyState() As Integer Implements XMLHTTP60.readyState
            Get
                Return State
            End Get
        End Property

        Public ReadOnly Property responseBody() As Byte() Implements XMLHTTP60.responseBody
            Get
                Return Body
            End Get
        End Property
    End Class
End Namespace
