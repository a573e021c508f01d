''' <summary>
''' The extraction runs of AddLink, on the sample sites that the web stand-in serves.
''' </summary>
<TestFixture>
Public Class WebTests
    Inherits FormTests

    <OneTimeSetUp>
    Public Sub StartWebStub()
        Dim port As Integer = WebStub.Start(0, IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../../stubs/sites"))
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" + CStr(port))
    End Sub

    ''' <summary>Opens AddLink for www.mysite.com, in search-engine mode where asked.</summary>
    Private Function Open(ByVal search As Boolean, ByVal check As Boolean) As Free.AddLink
        Dim f As Free.AddLink = OpenAddLink("www.mysite.com")
        f.ComboBox1.Text = "www.mysite.com"
        f.RadioButton2.Checked = search
        f.CheckBox3.Checked = check
        Return f
    End Function

    ''' <summary>
    ''' Clicks 开始提取 and pauses the run before its first row, once a checking worker has had time
    ''' to start; then waits half a second.
    ''' </summary>
    Private Sub StartAndPause(ByVal f As Free.AddLink)
        Dim pause As New Timer With {.Interval = 1}
        AddHandler pause.Tick, Sub()
                                   pause.Stop()
                                   Threading.Thread.Sleep(100)
                                   f.Button1.PerformClick()
                               End Sub
        pause.Start()
        Threading.Thread.Sleep(50)
        f.Button1.PerformClick()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        WaitFor(Function() sw.ElapsedMilliseconds > 500)
    End Sub

    <Test>
    Public Sub HomePageListsItsOutboundLinksAndSubdomainsOnlyWhenAsked()
        Dim f As Free.AddLink = Open(False, False)
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 1)
        Assert.AreEqual({"www.friend-a.com 朋友甲", "friend-b.net 朋友乙", "www.friend-c.org/news 朋友丙"}, Rows(f.ListView1, False))

        f.CheckBox1.Checked = True
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 2)
        Assert.AreEqual({"提取完毕！", "提取完毕！"}, Messages)
        Assert.AreEqual("blog.mysite.com 博客", Rows(f.ListView1, False)(3))
        Assert.AreEqual(4, f.ListView1.Items.Count)
    End Sub

    <Test>
    Public Sub HomePageCheckMarksWhoLinksBackAndPausesAndResumes()
        Dim f As Free.AddLink = Open(False, True)
        f.Button1.PerformClick()
        Assert.AreEqual("暂停提取", f.Button1.Text)
        f.Button1.PerformClick()
        Assert.AreEqual("开始提取", f.Button1.Text)
        f.Button1.PerformClick()
        Assert.AreEqual("暂停提取", f.Button1.Text)
        WaitFor(Function() Messages.Count = 1)
        Assert.AreEqual({"www.friend-a.com ok", "friend-b.net no", "www.friend-c.org/news ok"}, Rows(f.ListView1, True))
        Assert.AreEqual("开始提取", f.Button1.Text)

        ' A paused run's workers end when a run for another site starts. They are paused while
        ' they wait for the form to show their icons: Mono can't abort a thread in a download.
        f.Button1.PerformClick()
        Threading.Thread.Sleep(500)
        f.Button1.PerformClick()
        Dim worker As Threading.Thread = GetType(Free.AddLink).GetField("t1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        f.ComboBox1.Text = "www.friend-a.com"
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 2)
        Assert.IsTrue(worker.Join(5000))
    End Sub

    <Test>
    Public Sub SearchEngineListingIsWalkedPageByPageAndPausesAndResumes()
        Dim f As Free.AddLink = Open(True, False)
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 1)
        Assert.AreEqual({"blog.mysite.com 我的博客", "friend-e.cn/friends.html 朋友戊", "www.friend-a.com 朋友甲", "www.friend-c.org/news 朋友丙新闻", "www.friend-d.com 朋友丁"}, Rows(f.ListView1, False))

        ' A second run, with inner pages left out, is paused before its first row: it must wait.
        f.CheckBox2.Checked = True
        StartAndPause(f)
        Assert.AreEqual(1, Messages.Count)
        Assert.AreEqual("开始提取", f.Button1.Text)
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 2)
        Assert.AreEqual({"blog.mysite.com 我的博客", "www.friend-a.com 朋友甲", "www.friend-d.com 朋友丁"}, Rows(f.ListView1, False).Distinct())

        ' A third run, paused on the second page and then started for another site, reads that
        ' site's listing from its first page.
        f.CheckBox2.Checked = False
        Dim stub As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Watch With {.Stub = stub, .OnAsk = Sub(u) If u.Query.EndsWith("&b=3") Then f.BeginInvoke(New MethodInvoker(AddressOf f.Button1.PerformClick))}
        f.Button1.PerformClick()
        Net.WebRequest.DefaultWebProxy = stub
        f.ComboBox1.Text = "www.other.com"
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 3)
        Assert.AreEqual({"friend-b.net 朋友乙"}, Rows(f.ListView1, False))
    End Sub

    <Test>
    Public Sub SearchEngineCheckMarksWhoLinksBack()
        Dim f As Free.AddLink = Open(True, True)
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 1)
        Assert.AreEqual({"提取完毕!"}, Messages)
        Assert.AreEqual({"blog.mysite.com ok", "friend-e.cn/friends.html no", "www.friend-a.com ok", "www.friend-c.org/news ok", "www.friend-d.com ok"}, Rows(f.ListView1, True))

        ' A second run, paused before its listing is read, must wait; started for another site,
        ' it checks the links back to that site.
        StartAndPause(f)
        Assert.AreEqual(1, Messages.Count)
        f.ComboBox1.Text = "www.other.com"
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 2)
        Assert.AreEqual({"friend-b.net ok"}, Rows(f.ListView1, True))
    End Sub

    <Test>
    Public Sub AddAfterASearchEngineRunStoresTheAnchorTexts()
        Dim f As Free.AddLink = Open(True, False)
        f.CheckBox2.Checked = True
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 1)
        f.Button3.PerformClick()
        f.Button5.PerformClick()
        Assert.AreEqual({"blog.mysite.com 我的博客", "www.friend-a.com 朋友甲", "www.friend-d.com 朋友丁"}, StoredLinks("www.mysite.com"))
    End Sub

    <Test>
    Public Sub ASiteThatCanNotBeHadGivesNoRows()
        Dim f As Free.AddLink = Open(False, True)
        f.ComboBox1.Text = "www.nosuch-site.com"
        f.Button1.PerformClick()
        WaitFor(Function() Messages.Count = 1)
        Assert.AreEqual(0, f.ListView1.Items.Count)
        Assert.AreEqual("开始提取", f.Button1.Text)
    End Sub

    ''' <summary>The stand-in's proxy, which hands each address it is asked for to OnAsk first.</summary>
    Private Class Watch
        Implements Net.IWebProxy
        Public Stub As Net.IWebProxy
        Public OnAsk As Action(Of Uri)

        Public Function GetProxy(ByVal u As Uri) As Uri Implements Net.IWebProxy.GetProxy
            OnAsk(u)
            Return Stub.GetProxy(u)
        End Function

        Public Function IsBypassed(ByVal u As Uri) As Boolean Implements Net.IWebProxy.IsBypassed
            Return False
        End Function

        Public Property Credentials As Net.ICredentials Implements Net.IWebProxy.Credentials
    End Class

End Class
