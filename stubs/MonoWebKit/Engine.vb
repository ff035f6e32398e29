' Stand-in for the browser engine that Mono's WebBrowser control hands its work to (loaded by MONO_BROWSER_ENGINE=webkit).
' A plain stand-in of a renderer: it loads pages over HTTP and shows their text and form fields as controls; no layout, no script.
Namespace Mono.WebKit

    ''' <summary>
    ''' The engine's work. Mono.WebKit.WebBrowser, written by Shell, hands each IWebBrowser member on to the member of the same name here.
    ''' </summary>
    Public Class Engine
        Implements INavigation

        Private control As Control
        Private ReadOnly pane As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .BackColor = Drawing.Color.White}
        Private ReadOnly cookies As New CookieContainer
        Private page As Document

        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            control = Control.FromHandle(handle)
            control.Controls.Add(pane)
            _Initialized = True
            Return True
        End Function

        Public Sub Go(ByVal url As String) Implements INavigation.Go
            Later(url, Nothing)
        End Sub

        ''' <summary>
        ''' Loads the page on the control's thread once the caller has returned; form data, when given, is posted.
        ''' </summary>
        Private Sub Later(ByVal url As String, ByVal form As String)
            Dim timer As New Timer With {.Interval = 1}
            AddHandler timer.Tick, Sub()
                                       timer.Dispose()
                                       Fetch(url, form)
                                   End Sub
            timer.Start()
        End Sub

        Private Sub Fetch(ByVal url As String, ByVal form As String)
            Dim started As New LoadStartedEventArgs(url, "")
            RaiseEvent LoadStarted(Me, started)
            If started.Cancel Then Return
            Dim html As String
            Try
                Dim request = CType(WebRequest.Create(url), HttpWebRequest)
                request.CookieContainer = cookies
                If form IsNot Nothing Then
                    request.Method = "POST"
                    request.ContentType = "application/x-www-form-urlencoded"
                    Dim bytes = Text.Encoding.UTF8.GetBytes(form)
                    request.GetRequestStream().Write(bytes, 0, bytes.Length)
                End If
                Using response = CType(request.GetResponse(), HttpWebResponse), reader As New IO.StreamReader(response.GetResponseStream(), Text.Encoding.GetEncoding(response.CharacterSet))
                    url = response.ResponseUri.ToString()
                    html = reader.ReadToEnd()
                End Using
            Catch ex As WebException
                html = ex.Message
            End Try
            page = New Document(Me, url, html)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            Show()
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        ''' <summary>
        ''' Shows the body's text, then for its form a box for each text or password field and a button that submits it.
        ''' </summary>
        Friend Sub Show()
            pane.Controls.Clear()
            Dim body = page.Body.InnerHTML
            Dim form = Regex.Match(body, "<FORM([^>]*)>(.*?)</FORM>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            pane.Controls.Add(New Label With {.Text = TextOf(body.Remove(form.Index, form.Length)), .AutoSize = True, .MaximumSize = New Drawing.Size(control.Width - 40, 0)})
            If Not form.Success Then Return
            Dim fields As New List(Of Func(Of String))
            Dim submit As New Button With {.Text = "提交", .AutoSize = True}
            For Each input As Match In Regex.Matches(form.Groups(2).Value, "([^<]*)<INPUT([^>]*)>", RegexOptions.IgnoreCase)
                Dim type = Attribute(input.Groups(2).Value, "type").ToLower()
                Dim name = Attribute(input.Groups(2).Value, "name")
                Dim value = Attribute(input.Groups(2).Value, "value")
                If type = "hidden" Then
                    fields.Add(Function() name & "=" & Uri.EscapeDataString(value))
                ElseIf type = "submit" Then
                    submit.Text = value
                ElseIf type = "" Or type = "text" Or type = "password" Then
                    Dim box As New TextBox With {.Text = value, .UseSystemPasswordChar = type = "password", .Width = 200}
                    pane.Controls.Add(New Label With {.Text = TextOf(input.Groups(1).Value), .AutoSize = True})
                    pane.Controls.Add(box)
                    fields.Add(Function() name & "=" & Uri.EscapeDataString(box.Text))
                End If
            Next
            pane.Controls.Add(submit)
            Dim action = New Uri(New Uri(page.Url), Attribute(form.Groups(1).Value, "action")).ToString()
            Dim post = Attribute(form.Groups(1).Value, "method").ToLower() = "post"
            AddHandler submit.Click, Sub()
                                         Dim data = String.Join("&", fields.Select(Function(field) field()))
                                         If post Then Later(action, data) Else Later(action & "?" & data, Nothing)
                                     End Sub
        End Sub

        Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
            Dim found = Regex.Match(tag, "\b" & name & "\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]*))", RegexOptions.IgnoreCase)
            Return WebUtility.HtmlDecode(found.Groups(1).Value & found.Groups(2).Value & found.Groups(3).Value)
        End Function

        ''' <summary>
        ''' The text of some markup: tags dropped, a line break for each BR, entities decoded, the ends trimmed.
        ''' </summary>
        Friend Shared Function TextOf(ByVal html As String) As String
            Dim text = Regex.Replace(html, "<BR\s*/?>", vbCrLf, RegexOptions.IgnoreCase)
            Return WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", "")).Trim()
        End Function

        Public ReadOnly Property Document As IDocument
            Get
                Return page
            End Get
        End Property

        Public ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Initialized As Boolean
        Public Property Offline As Boolean
        Public ReadOnly Property Window As IWindow
        Public Sub Activate() : End Sub
        Public Sub Deactivate() : End Sub
        ''' <summary>
        ''' ExecuteScript runs nothing here, and no script in a loaded page runs either, whereas a
        ''' browser engine runs both.
        ''' </summary>
        Public Sub ExecuteScript(ByVal script As String) : End Sub
        Public Sub FocusIn(ByVal focus As FocusOption) : End Sub
        Public Sub FocusOut() : End Sub
        Public Sub Render(ByVal data As Byte()) : End Sub
        Public Sub Render(ByVal html As String) : End Sub
        Public Sub Render(ByVal html As String, ByVal uri As String, ByVal contentType As String) : End Sub
        Public Sub Resize(ByVal width As Integer, ByVal height As Integer) : End Sub
        Public Sub Shutdown() : End Sub
        ''' <summary>
        ''' No history is kept in this stub. Back and Forward do nothing and return False, and
        ''' CanGoBack, CanGoForward and HistoryCount stay False and 0, unlike a browser engine,
        ''' which moves through the pages visited.
        ''' </summary>
        Public Function Back() As Boolean Implements INavigation.Back : End Function
        Public Function Forward() As Boolean Implements INavigation.Forward : End Function
        Public Sub Go(ByVal index As Integer) Implements INavigation.Go : End Sub
        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go : End Sub
        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go : End Sub
        Public Sub Home() Implements INavigation.Home : End Sub
        ''' <summary>
        ''' Reload and Stop do nothing here; a browser engine loads the current page again or halts
        ''' the load in progress.
        ''' </summary>
        Public Sub Reload() Implements INavigation.Reload : End Sub
        Public Sub Reload(ByVal option1 As ReloadOption) Implements INavigation.Reload : End Sub
        Public Sub [Stop]() Implements INavigation.Stop : End Sub
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
        ''' <summary>
        ''' Of the events below, only LoadStarted, LoadCommited and LoadFinished are ever raised in
        ''' this stub; a browser engine also raises alert, progress, status, mouse and key events.
        ''' </summary>
        Public Event Alert As AlertEventHandler
        Public Event ContextMenuShown As ContextMenuEventHandler
        ' IWebBrowser.CreateNewWindow's delegate returns a value, which a Visual Basic event can't have. No window is ever opened, so no handler is kept.
        Public Sub add_CreateNewWindow(ByVal handler As CreateNewWindowEventHandler) : End Sub
        Public Sub remove_CreateNewWindow(ByVal handler As CreateNewWindowEventHandler) : End Sub
        Public Event Focus As EventHandler
        Public Event KeyDown As NodeEventHandler
        Public Event KeyPress As NodeEventHandler
        Public Event KeyUp As NodeEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler
        Public Event LoadStarted As LoadStartedEventHandler
        Public Event MouseClick As NodeEventHandler
        Public Event MouseDoubleClick As NodeEventHandler
        Public Event MouseDown As NodeEventHandler
        Public Event MouseEnter As NodeEventHandler
        Public Event MouseLeave As NodeEventHandler
        Public Event MouseMove As NodeEventHandler
        Public Event MouseUp As NodeEventHandler
        Public Event NavigationRequested As NavigationRequestedEventHandler
        Public Event ProgressChanged As ProgressChangedEventHandler
        Public Event SecurityChanged As SecurityChangedEventHandler
        Public Event StatusChanged As StatusChangedEventHandler
    End Class

End Namespace
