Imports System.Net
Imports System.Reflection
Imports OpenQA.Selenium

''' <summary>Go Site and the auto-join, through Debian's chromium driven by Selenium.</summary>
Public Class ChatSiteTests
    Inherits ProgramTest

    <Test>
    Public Sub GoSiteOpensTheChatSiteAndTheAutoJoinTypesTheChosenName()
        ' The chat site can't be reached here: after Go Site, the test sends the same browser to a
        ' page of its own whose focused field hands what is typed into it to /joined.
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        ' Binding port 0 lets the system choose a free loopback port, and the listener is stopped
        ' at once so the HttpListener below can take that port for its prefix.
        free.Start()
        Dim page = $"http://127.0.0.1:{CType(free.LocalEndpoint, IPEndPoint).Port}/"
        free.Stop()
        ' The queue is concurrent because the serving thread adds names while the test thread
        ' reads Count.
        Dim joined As New Concurrent.ConcurrentQueue(Of String)
        Using server As New HttpListener()
            server.Prefixes.Add(page)
            server.Start()
            ' Each request gets the same one-field form. The loop ends when GetContext throws
            ' after the Using block disposes the listener, and IsBackground keeps the thread from
            ' holding the process open.
            Dim serving As New Threading.Thread(
                Sub()
                    Try
                        Do
                            Dim context = server.GetContext()
                            ' Submitting the form sends GET /joined?name=…, so only those requests
                            ' record a name; other paths just get the page.
                            If context.Request.Url.AbsolutePath = "/joined" Then joined.Enqueue(context.Request.QueryString("name"))
                            context.Response.ContentType = "text/html"
                            Dim html = Text.Encoding.UTF8.GetBytes("<form action='/joined'><input name='name' autofocus></form>")
                            context.Response.OutputStream.Write(html, 0, html.Length)
                            context.Response.Close()
                        Loop
                    Catch ' the listener has stopped
                    End Try
                End Sub) With {.IsBackground = True}
            serving.Start()
            RunProgram(Sub(form)
                           form.TextBoxUserName.Text = "JA1ABC"
                           form.TextBoxSubName.Text = "SUB1"
                           Dim browser As IWebDriver = Nothing
                           Try
                               For Each chosen In {form.RadioButtonUserName, form.RadioButtonSubName}
                                   chosen.Checked = True
                                   form.ButtonGoDitDahChat.PerformClick()
                                   ' The browser is read from FormMain's non-public WebDriver
                                   ' field by reflection.
                                   Dim driving = CType(GetType(FormMain).GetField("WebDriver", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), IWebDriver)
                                   If browser IsNot Nothing Then Assert.That(driving, [Is].SameAs(browser), "a second click keeps the browser")
                                   browser = driving
                                   Assert.That(browser.Url, [Is].EqualTo(FormMain.DITDAHCHAT_URL))
                                   browser.Navigate().GoToUrl(page)
                                   ' Count is taken before waiting so that each pass needs a name
                                   ' of its own; WaitFor pumps the form's messages for up to 10 s.
                                   Dim count = joined.Count
                                   Assert.That(WaitFor(Function() joined.Count > count, 10000), "the auto-join sends the name")
                               Next
                               ' There is one name per pass, in the order the radio buttons are
                               ' looped over.
                               Assert.That(joined, [Is].EqualTo({"JA1ABC", "SUB1"}))
                           Finally
                               ' Quit runs even when an assertion fails; browser is Nothing if the
                               ' first click never set it.
                               browser?.Quit()
                           End Try
                       End Sub)
        End Using
    End Sub
End Class
