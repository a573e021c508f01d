''' <summary>
''' The start, and the list and database buttons of AddLink.
''' </summary>
<TestFixture>
Public Class ProgramTests
    Inherits FormTests

    <Test>
    Public Sub StartOpensForm1WhoseButtonOpensAddLinkWithItsIcons()
        Dim shown As Form = Nothing, icons As Integer, legend As Boolean
        ' The timer ticks only once the entry point below runs the program's message loop on this
        ' thread, so its handler inspects the running Form1; closing Form1 ends that loop and lets
        ' Invoke return.
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               shown = Application.OpenForms("Form1")
                               CType(shown, Free.Form1).Button1.PerformClick()
                               icons = Free.My.MyProject.Forms.AddLink.ImageList2.Images.Count
                               legend = Free.My.MyProject.Forms.AddLink.PictureBox9.Image IsNot Nothing And Free.My.MyProject.Forms.AddLink.PictureBox10.Image IsNot Nothing
                               shown.Close()
                           End Sub
        t.Start()
        ' Blocks until the handler above closes Form1, so the asserts after it see what the
        ' handler captured.
        GetType(Free.Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Assert.IsInstanceOf(Of Free.Form1)(shown)
        Assert.AreEqual(6, icons)
        Assert.IsTrue(legend)
    End Sub

    <Test>
    Public Sub SelectAllChecksEveryRowAndASecondClickClearsThem()
        ' Sets the site in Form1, shows it and clicks its Button1, as a user would.
        Dim f As Free.AddLink = OpenAddLink("www.mysite.com")
        f.ListView1.Items.Add("www.friend-a.com")
        f.ListView1.Items.Add("friend-b.net")
        f.Button3.PerformClick()
        Assert.IsTrue(f.ListView1.Items.Cast(Of ListViewItem)().All(Function(it) it.Checked))
        ' A second click on the same button is expected to undo the first.
        f.Button3.PerformClick()
        Assert.IsFalse(f.ListView1.Items.Cast(Of ListViewItem)().Any(Function(it) it.Checked))
    End Sub

    <Test>
    Public Sub DeleteRemovesTheCheckedRows()
        Dim f As Free.AddLink = OpenAddLink("www.mysite.com")
        For Each u As String In {"www.friend-a.com", "friend-b.net", "www.friend-c.org"}
            ' Every row but friend-b.net is checked, so it alone should remain after Button4.
            f.ListView1.Items.Add(u).Checked = (u <> "friend-b.net")
        Next
        f.Button4.PerformClick()
        Assert.AreEqual({"friend-b.net"}, f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(it) it.Text).ToArray())
    End Sub

    <Test>
    Public Sub AddStoresTheCheckedLinksOnceAndShowsThemInForm1()
        Dim f As Free.AddLink = OpenAddLink("www.mysite.com")
        For Each u As String In {"www.friend-a.com|朋友甲", "friend-b.net|朋友乙", "www.friend-c.org|朋友丙"}
            ' Each entry splits on "|" into the row's url and an anchor-text subitem.
            Dim it As ListViewItem = f.ListView1.Items.Add(u.Split("|")(0))
            it.SubItems.Add(u.Split("|")(1))
            it.Checked = (it.Text <> "friend-b.net")
        Next
        f.Button5.PerformClick()
        Assert.AreEqual({"www.friend-a.com 朋友甲", "www.friend-c.org 朋友丙"}, StoredLinks("www.mysite.com"))
        Dim lv As ListView = Free.My.MyProject.Forms.Form1.ListView25
        Assert.AreEqual({"www.friend-a.com 朋友甲", "www.friend-c.org 朋友丙"}, Rows(lv, False))
        ' Tags hold database ids: the last row has the largest id and the first the id just before
        ' it, so rows follow insertion order.
        Assert.AreEqual(Free.GetMaxLinkId(), lv.Items(1).Tag)
        Assert.AreEqual(CInt(lv.Items(1).Tag) - 1, lv.Items(0).Tag)

        ' Both links are already stored, so this click adds none; Ui's timer closes each message
        ' box and keeps its text, which is why WaitFor expects two.
        f.Button5.PerformClick()
        WaitFor(Function() Messages.Count = 2)
        Assert.AreEqual({"成功添加了2个友链！", "成功添加了0个友链！"}, Messages)
        Assert.AreEqual(2, lv.Items.Count)
        Assert.AreEqual(2, StoredLinks("www.mysite.com").Count)
    End Sub

    <Test>
    Public Sub GetMemoIsEmptyWhereAMarkerIsMissing()
        ' ">" first occurs at 3, so text starts at 4; "<" next occurs at 5, giving Mid of one
        ' character, "b".
        Assert.AreEqual("b", LinkBase.GetMemo("<a>b</a>", ">", "<"))
        Assert.AreEqual("", LinkBase.GetMemo("<a>b</a>", "href=", "<"))
        ' The end marker "</a>" never appears, so the result is empty.
        Assert.AreEqual("", LinkBase.GetMemo("<a>b", "<a>", "</a>"))
    End Sub

End Class
