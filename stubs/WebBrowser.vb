' Stand-in for the Internet Explorer control System.Windows.Forms.WebBrowser: Mono has no browser
' engine here. It is compiled into the program on non-Windows builds under the same full name. It
' loads a local file or an http(s) address (HttpWebRequest with the default proxy), keeps the
' page's bytes and the cookies the site sets, shows the page's text and raises DocumentCompleted
' on the window's thread. It runs no script: InvokeScript returns Nothing.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Windows.Forms

    Public Class WebBrowser
        Inherits Control

        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
        Public Event StatusTextChanged As EventHandler

        ''' <summary>
        ''' All five of these properties are only stored here and have no effect, whereas the real
        ''' control uses them to suppress script error dialogs, hide scroll bars, and turn off
        ''' keyboard shortcuts, file dropping and its context menu.
        ''' </summary>
        Public Property ScriptErrorsSuppressed As Boolean
        Public Property ScrollBarsEnabled As Boolean = True
        Public Property WebBrowserShortcutsEnabled As Boolean = True
        Public Property AllowWebBrowserDrop As Boolean = True
        Public Property IsWebBrowserContextMenuEnabled As Boolean = True

        Private ReadOnly Cookies As New CookieContainer
        Private ReadOnly View As New TextBox
        Private Page As Byte() = New Byte() {}
        Private PageUrl As Uri
        Private Busy As Boolean
        Private Status As String = ""
        Private PageDocument As HtmlDocument

        Public Sub New()
            View.Multiline = True
            View.ReadOnly = True
            View.ScrollBars = ScrollBars.Vertical
            View.Dock = DockStyle.Fill
            Controls.Add(View)
        End Sub

        Public ReadOnly Property IsBusy As Boolean
            Get
                Return Busy
            End Get
        End Property

        Public ReadOnly Property Url As Uri
            Get
                Return PageUrl
            End Get
        End Property

        Public ReadOnly Property StatusText As String
            Get
                Return Status
            End Get
        End Property

        Public ReadOnly Property DocumentStream As Stream
            Get
                Return New MemoryStream(Page)
            End Get
        End Property

        Public ReadOnly Property Document As HtmlDocument
            Get
                Return PageDocument
            End Get
        End Property

        Public Sub Navigate(ByVal urlString As String)
            Dim Address As Uri
            If File.Exists(urlString) Then
                Address = New Uri(Path.GetFullPath(urlString))
            ElseIf Not urlString.Contains("://") Then
                Address = New Uri("http://" & urlString)
            Else
                Address = New Uri(urlString)
            End If
            Busy = True
            SetStatus("正在打开网页 " & Address.ToString)
            If Not IsHandleCreated Then CreateHandle() ' BeginInvoke needs it
            Dim Loader As New Threading.Thread(Sub() Load(Address))
            Loader.IsBackground = True
            Loader.Start()
        End Sub

        Private Sub Load(ByVal Address As Uri)
            Dim Bytes As Byte() = New Byte() {}
            Dim Charset As String = ""
            Dim Final As Uri = Address
            Try
                If Address.IsFile Then
                    Bytes = File.ReadAllBytes(Address.LocalPath)
                Else
                    Dim Request As HttpWebRequest = CType(WebRequest.Create(Address), HttpWebRequest)
                    Request.CookieContainer = Cookies
                    Dim Response As HttpWebResponse
                    Try
                        Response = CType(Request.GetResponse(), HttpWebResponse)
                    Catch ex As WebException When ex.Response IsNot Nothing
                        Response = CType(ex.Response, HttpWebResponse)
                    End Try
                    Using Response
                        Dim Buffer As New MemoryStream
                        Response.GetResponseStream().CopyTo(Buffer)
                        Bytes = Buffer.ToArray()
                        Charset = Response.CharacterSet
                        Final = Response.ResponseUri
                    End Using
                End If
            Catch ex As Exception
                Bytes = Encoding.UTF8.GetBytes("<html><body>" & ex.Message & "</body></html>")
            End Try
            BeginInvoke(New Action(Sub() Completed(Final, Bytes, Charset)))
        End Sub

        Private Sub Completed(ByVal Address As Uri, ByVal Bytes As Byte(), ByVal Charset As String)
            Dim Html As String = Decode(Bytes, Charset)
            Page = Bytes
            PageUrl = Address
            ' Cookie here is the full Cookie header for the address, HttpOnly cookies included,
            ' whereas the real HtmlDocument.Cookie leaves HttpOnly cookies out.
            PageDocument = New HtmlDocument(Html, Cookies.GetCookieHeader(Address))
            View.Text = Regex.Replace(Regex.Replace(Html, "<script[\s\S]*?</script>|<[^>]*>", ""), "(\s*\n)+", vbCrLf).Trim
            Busy = False
            SetStatus("完成")
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(Address))
        End Sub

        ' The page's own charset when it names one, else GB2312.
        Private Shared Function Decode(ByVal Bytes As Byte(), ByVal Charset As String) As String
            Dim Head As String = Encoding.ASCII.GetString(Bytes, 0, Math.Min(Bytes.Length, 1024))
            Dim Meta As Match = Regex.Match(Head, "charset=[""']?([\w-]+)", RegexOptions.IgnoreCase)
            If Meta.Success Then Charset = Meta.Groups(1).Value
            Try
                Return Encoding.GetEncoding(If(String.IsNullOrEmpty(Charset), "GB2312", Charset)).GetString(Bytes)
            Catch ex As ArgumentException
                Return Encoding.GetEncoding("GB2312").GetString(Bytes)
            End Try
        End Function

        Private Sub SetStatus(ByVal Text As String)
            Status = Text
            RaiseEvent StatusTextChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>
    ''' Only Body and Cookie exist here, and Body carries just InnerHtml and OuterHtml; the real
    ''' classes also offer element lookup, attributes and events.
    ''' </summary>
    Public Class HtmlDocument
        Public ReadOnly Body As HtmlElement
        Public ReadOnly Cookie As String

        Friend Sub New(ByVal Html As String, ByVal Cookie As String)
            Dim BodyTag As Match = Regex.Match(Html, "<body[\s\S]*</body>", RegexOptions.IgnoreCase)
            Dim Outer As String = If(BodyTag.Success, BodyTag.Value, Html)
            Dim Inner As String = Regex.Replace(Outer, "^<body[^>]*>|</body>$", "", RegexOptions.IgnoreCase)
            Body = New HtmlElement(Inner, Outer)
            Me.Cookie = Cookie
        End Sub

        ' No script engine: nothing runs, and the result is always Nothing.
        Public Function InvokeScript(ByVal scriptName As String, ByVal args As Object()) As Object
            Return Nothing
        End Function
    End Class

    Public Class HtmlElement
        Public ReadOnly InnerHtml As String
        Public ReadOnly OuterHtml As String

        Friend Sub New(ByVal InnerHtml As String, ByVal OuterHtml As String)
            Me.InnerHtml = InnerHtml
            Me.OuterHtml = OuterHtml
        End Sub
    End Class
End Namespace
