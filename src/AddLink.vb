' Finds the outbound links of a site and can check each one on background threads, so the user can
' save chosen ones to the links table. One mode has CheckSiteLinks scan the site's own page. The
' other has checkwl page through a search-results listing for the site. Found hosts go into
' ListView1 and into list and listCheck, which the worker threads read and which report back
' through SetCheck or SetCheck1. Timer2 or Timer1 polls listCheck and ends the run once every
' entry is settled. Button1's caption doubles as the run state, switching between its start and
' pause texts.
Imports System.Threading
Imports LinkBase

Public Class AddLink
    Dim t1 As Thread
    Dim t2 As Thread
    Dim t3 As Thread
    Dim tCheck As Thread
    ''' <summary>
    ''' Set by checkwl only after it reads the listing's last page. Timer1 uses it to finish a run
    ''' that has no checking thread.
    ''' </summary>
    Dim checklinok As Boolean

    ''' <summary>
    ''' The site text of the previous start. A different text means a new run, and the same text
    ''' means the paused run is resumed.
    ''' </summary>
    Dim oldchkurl As String
    Dim chkurl As String
    ''' <summary>
    ''' The listing page checkwl was on when paused. An empty value makes checkwl start from the
    ''' first listing page.
    ''' </summary>
    Dim lastchecklinkurl As String
    ''' <summary>
    ''' Cleared by the pause click. checkwl tests it between entries so it can stop mid-page.
    ''' </summary>
    Dim checklinkgo As Boolean
    ''' <summary>
    ''' Shared with the worker threads. It is declared as IDictionary but holds a
    ''' ConcurrentDictionary, so BackgroundProcessCheck1 can cast it back for TryUpdate.
    ''' IDictionary.Add throws on a duplicate key, so every Add is guarded or fed from a fresh list.
    ''' </summary>
    Dim listCheck As IDictionary(Of String, String) = New System.Collections.Concurrent.ConcurrentDictionary(Of String, String)
    ''' <summary>
    ''' The same keys as listCheck, in insertion order, so the workers can walk them by index.
    ''' </summary>
    Dim list As New List(Of String)

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' RadioButton1 selects extraction from the site's own page. Otherwise the search-listing
        ' mode runs.
        If RadioButton1.Checked = True Then
            '按规则提取外链
            If Button1.Text = "开始提取" Then
                chkurl = ComboBox1.Text.Trim

                If chkurl <> oldchkurl Then
                    ' The workers of a paused run for the old site are suspended: they are resumed
                    ' to be aborted.
                    If t1 IsNot Nothing AndAlso t1.IsAlive Then
                        t1.Resume()
                        t2.Resume()
                        t3.Resume()
                        t1.Abort()
                        t2.Abort()
                        t3.Abort()
                    End If
                    listCheck.Clear()
                    list.Clear()
                    ListView1.Items.Clear()
                    Timer2.Enabled = False

                End If
                oldchkurl = chkurl
                chkurl = "http://" + LCase(chkurl).Replace("http://", "")

                ' An empty listCheck means no run is in progress in this mode, so the page is
                ' scanned afresh. Otherwise the suspended workers are resumed.
                If listCheck.Count = 0 Then
                    ' Runs synchronously on the UI thread, and the form is unresponsive until the
                    ' page is fetched and parsed.
                    CheckSiteLinks(ListView1, chkurl, CheckBox1.Checked)
                    Button1.Enabled = True

                    '如果强制判断
                    If CheckBox3.Checked = True Then
                        ' Each ListView text becomes a pending ("") key before the three workers
                        ' start. This way they find the whole list on their first pass.
                        For i As Integer = 0 To ListView1.Items.Count - 1
                            list.Add(ListView1.Items(i).Text.Trim)
                            listCheck.Add(ListView1.Items(i).Text.Trim, "")
                        Next

                        t1 = New Thread(New ThreadStart(AddressOf BackgroundProcessCheck1))
                        t1.Start()
                        t2 = New Thread(New ThreadStart(AddressOf BackgroundProcessCheck1))
                        t2.Start()
                        t3 = New Thread(New ThreadStart(AddressOf BackgroundProcessCheck1))
                        t3.Start()
                        Button1.Text = "暂停提取"
                        Timer2.Enabled = True

                    Else
                        MsgBox("提取完毕！", MsgBoxStyle.Information, "提示")
                    End If
                Else
                    If CheckBox3.Checked = True Then
                        t1.Resume()
                        t2.Resume()
                        t3.Resume()
                        Button1.Text = "暂停提取"
                    End If
                End If
            Else
                If CheckBox3.Checked = True Then
                    t1.Suspend()
                    t2.Suspend()
                    t3.Suspend()
                    Button1.Text = "开始提取"
                End If
            End If
        Else
            '搜索引擎外链

            If Button1.Text = "开始提取" Then
                chkurl = ComboBox1.Text.Trim

                If chkurl <> oldchkurl Then
                    ' The worker of a paused run for the old site is suspended: it is resumed to be
                    ' aborted.
                    If tCheck IsNot Nothing Then
                        tCheck.Resume()
                        tCheck.Abort()
                        tCheck = Nothing
                    End If
                    ' VB compares Nothing equal to "", so on the very first start this clearing is
                    ' skipped.
                    If oldchkurl <> "" Then
                        list.Clear()
                        listCheck.Clear()
                    End If
                    ListView1.Items.Clear()
                    Timer1.Enabled = False
                    checklinok = False
                    lastchecklinkurl = ""
                End If
                oldchkurl = chkurl

                If CheckBox3.Checked = True Then
                    If tCheck Is Nothing Then
                        tCheck = New Thread(New ThreadStart(AddressOf BackgroundProcessCheck))
                        tCheck.Start()
                    Else
                        tCheck.Resume()
                    End If

                End If

                checklinkgo = True
                Button1.Text = "暂停提取"
                ' Lets the new caption paint before checkwl blocks on the first page fetch.
                My.Application.DoEvents()
                checkwl(chkurl, lastchecklinkurl)
                ' A paused listing is only partly read, so Timer1 waits for the resume.
                Timer1.Enabled = checklinkgo

            Else
                If CheckBox3.Checked = True Then
                    ' Only the checking thread is suspended here. The listing loop itself stops
                    ' through checklinkgo.
                    tCheck.Suspend()
                End If
                Button1.Text = "开始提取"
                My.Application.DoEvents()
                ' The checkwl call from the earlier click is still on the stack beneath DoEvents.
                ' It sees this flag at its next entry and returns.
                checklinkgo = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads listing page p; the first page is built from u, and later ones come from chku. It adds
    ''' each result's host to ListView1, list and listCheck, then recurses into the next page, so
    ''' each page adds one stack frame.
    ''' </summary>
    Private Sub checkwl(ByVal u As String, ByVal chku As String)
        Dim p As String
        If chku = "" Then
            p = "http://sitemap.cn.yahoo.com/search?bwm=i&bwmo=d&p=" + u
        Else
            p = chku
        End If

        Dim html As String = GetHttpPage(p, "utf-8", 10)
        Dim h, v, v1 As String
        ' Items begin at the second "<h1>" piece. For "a<h1>b<h1>c" the pieces are a, b, c, and
        ' only c is read.
        Dim t() As String = Split(html, "<h1>")
        For i As Integer = 2 To UBound(t)
            If checklinkgo = False Then
                ' Stores the page being read, so a resume fetches this page again from its start.
                lastchecklinkurl = chku
                Button1.Text = "开始提取"
                Exit Sub
            End If

            v = LCase(Trim(GetMemo(t(i), "http://", """")))
            v1 = LCase(Trim(GetMemo(t(i), ">", "<")))
            ' Drops one trailing slash, so "abc.com/" and "abc.com" become the same key.
            If Microsoft.VisualBasic.Right(v, 1) = "/" Then
                v = Microsoft.VisualBasic.Left(v, Len(v) - 1)
            End If

            If CheckBox2.Checked = True Then
                ' With CheckBox2 checked, only bare hosts are kept. "abc.com/page" contains "/"
                ' and is skipped.
                If InStr(v, "/") = 0 Then
                    ListView1.Items.Add(v).SubItems.Add(v1)
                    ListView1.Items(ListView1.Items.Count - 1).Tag = v
                    ' The ListView may show a host twice, but list and listCheck get it only once.
                    ' This avoids the throwing Add.
                    If Not (list.Contains(v)) Then
                        listCheck.Add(v, "")
                        list.Add(v)
                    End If
                End If
            Else
                ListView1.Items.Add(v).SubItems.Add(v1)
                ListView1.Items(ListView1.Items.Count - 1).Tag = v
                If Not (list.Contains(v)) Then
                    listCheck.Add(v, "")
                    list.Add(v)
                End If
            End If
            ' Lets the pause click run between entries.
            My.Application.DoEvents()
        Next

        ' The next-page link is taken from the last piece after "]</a>&nbsp;<a", and its href
        ' becomes the next chku.
        If InStr(html, ">下一页</a></") <> 0 Then
            t = Split(html, "]</a>&nbsp;<a")
            h = GetMemo(t(UBound(t)), "href=""", """")
            checkwl(u, h)
        Else
            ' Reached only on a page without a next link, which tells Timer1 that listing is
            ' complete.
            checklinok = True
        End If

    End Sub

    ''' <summary>
    ''' Loops forever. It ends only through Abort, in Timer1_Tick or when a run for another site
    ''' starts. An empty result from CheckLinkDetail marks the host "no", and anything else marks
    ''' it "ok".
    ''' </summary>
    Private Sub BackgroundProcessCheck()
        Dim lk As New Links
        Dim k As String
        lk.Url = chkurl

        While True
            ' The For bound is fixed when each pass begins, so hosts that checkwl appends
            ' meanwhile are picked up on the next pass.
            For i As Integer = 0 To list.Count - 1
                k = list(i)
                If k <> "" AndAlso listCheck(k) = "" Then
                    SetCheck(k, IIf(lk.CheckLinkDetail("http://" + k) = "", "no", "ok"))

                    listCheck(k) = IIf(lk.CheckLinkDetail("http://" + k) = "", "no", "ok")
                End If
            Next
        End While
    End Sub

    ''' <summary>
    ''' Three copies of this run over the same list. They end only through Abort, in Timer2_Tick or
    ''' when a run for another site starts.
    ''' </summary>
    Private Sub BackgroundProcessCheck1()
        Dim lk As New Links
        Dim k As String

        While True
            For i As Integer = 0 To list.Count - 1
                k = list(i)
                ' The listCheck(k) = "" test is only a cheap pre-filter. TryUpdate decides which
                ' worker owns the entry.
                If listCheck(k) = "" AndAlso DirectCast(listCheck, System.Collections.Concurrent.ConcurrentDictionary(Of String, String)).TryUpdate(k, "do", "") Then
                    ' Entry states are "" for pending, "do" while one worker checks it, and "ok"
                    ' once done. TryUpdate marks "do" only while the entry is still "", which keeps
                    ' the other two workers from picking up the same entry.

                    lk.Url = chkurl
                    lk.TryTime = 10
                    SetCheck1(k, lk.CheckLinkDetail(k))

                    listCheck(k) = "ok"
                End If
            Next
        End While
    End Sub

    Private Delegate Sub SetTextDelegate(ByVal k As String, ByVal d As String)

    ''' <summary>
    ''' Runs on the UI thread. Worker calls are marshalled through Invoke, which blocks the worker
    ''' until the icon is set. It matches by Tag, because checkwl stores the bare host there.
    ''' </summary>
    Private Sub SetCheck(ByVal v0 As String, ByVal v1 As String)
        If Me.InvokeRequired Then
            Dim d As New SetTextDelegate(AddressOf SetCheck)
            Me.Invoke(d, New Object() {v0, v1})
        Else
            For i As Integer = 0 To ListView1.Items.Count - 1
                If ListView1.Items(i).Tag.ToString.Trim = v0.Trim Then
                    ListView1.Items(i).ImageKey = v1
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub SetCheck1(ByVal v0 As String, ByVal v1 As String)
        If Me.InvokeRequired Then
            Dim d As New SetTextDelegate(AddressOf SetCheck1)
            Me.Invoke(d, New Object() {v0, v1})
        Else
            For i As Integer = 0 To ListView1.Items.Count - 1
                If ListView1.Items(i).Text.Trim = v0 Then
                    If v1 = "" Then
                        ListView1.Items(i).ImageKey = "no"
                    Else
                        ListView1.Items(i).ImageKey = "ok"
                    End If

                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim i As Integer
        Dim k As String
        ' Counts finished entries. An empty list counts as finished on the first tick.
        For q As Integer = 0 To list.Count - 1
            k = list(q)
            If listCheck(k) = "ok" Then
                i += 1
            End If
        Next

        ' Only "ok" counts, so entries still marked "do" or "" keep the run going.
        If i = list.Count Then
            t1.Abort()
            t2.Abort()
            t3.Abort()
            list.Clear()
            listCheck.Clear()
            Timer2.Enabled = False
            Button1.Text = "开始提取"
            Button1.Enabled = True
            MsgBox("提取完毕！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            CheckBox1.Enabled = True
            CheckBox2.Enabled = False
        Else
            CheckBox1.Enabled = False
            CheckBox2.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            CheckBox1.Enabled = False
            CheckBox2.Enabled = True
        Else
            CheckBox1.Enabled = True
            CheckBox2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Polls the search-listing run. With checking on, it finishes once no entry is still "",
    ''' counting "ok" and "no". Without checking, it finishes once checklinok is set.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim a As Integer

        Dim k As String
        For q As Integer = 0 To list.Count - 1
            k = list(q)
            If listCheck(k) <> "" Then
                a += 1
            End If
        Next

        If CheckBox3.Checked = True Then
            If a = list.Count Then
                tCheck.Abort()
                tCheck = Nothing
                list.Clear()
                listCheck.Clear()
                Timer1.Enabled = False
                Button1.Text = "开始提取"
                ' Clearing oldchkurl makes the next start count as a new site, so the lists and
                ' thread are rebuilt.
                oldchkurl = ""
                MsgBox("提取完毕!", MsgBoxStyle.Information, "提示")
            End If
        Else
            If checklinok = True Then
                list.Clear()
                listCheck.Clear()
                Timer1.Enabled = False
                Button1.Text = "开始提取"
                oldchkurl = ""
                MsgBox("提取完毕!", MsgBoxStyle.Information, "提示")
            End If

        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SelectAll(Button3, ListView1)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        DelListDb(ListView1, "")

    End Sub

    ''' <summary>
    ''' Saves each checked row unless that link is already stored for the current website. The
    ''' website name is the part of Form1.GroupBox35's text before the first "的". Single quotes are
    ''' doubled for the SQL literals.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim i, c As Integer
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Checked = True Then
                If db_check("select * from links where linkurl = '" + Replace(ListView1.Items(i).Text.ToLower.Trim, "'", "''") + "' and website = '" + Replace(Form1.GroupBox35.Text.Split("的")(0), "'", "''") + "'") = False Then
                    Dim s0 As String = "insert into links (website,linkurl,linktitle) values ('" + Replace(Form1.GroupBox35.Text.Split("的")(0), "'", "''") + "','" + Replace(ListView1.Items(i).Text.ToLower.Trim, "'", "''") + "','" + Replace(ListView1.Items(i).SubItems(1).Text.Trim, "'", "''") + "')"
                    db_do(s0)
                    ' Counts only inserted rows, so rows skipped as already stored don't appear in
                    ' the total.
                    c += 1
                    Form1.ListView25.Items.Add(ListView1.Items(i).Text.Trim)
                    Form1.ListView25.Items(Form1.ListView25.Items.Count - 1).SubItems.Add(ListView1.Items(i).SubItems(1).Text.Trim)

                    ' The new row's id is read back after the insert and kept as the Tag of its
                    ' Form1.ListView25 entry.
                    Dim linkid As Integer = GetMaxLinkId()
                    Form1.ListView25.Items(Form1.ListView25.Items.Count - 1).Tag = linkid

                End If
            End If
        Next
        MsgBox("成功添加了" + CStr(c) + "个友链！", MsgBoxStyle.Information, "提示")
    End Sub


    Private Sub CheckSiteLinks(ByVal lv As ListView, ByVal chkurl As String, ByVal checksub As Boolean)

        Dim c As Integer
        Dim dz As New LinkBase.Links
        Dim html As String = LCase(dz.GetHttpPage(chkurl, ""))

        ' Removes the "<a href=" opening of anchors to script, favourites, mail, fragment or
        ' tencent targets. Those anchors then never start a piece in the "<a " split below.
        html = Replace(html, "<a href=""javascript", "")
        html = Replace(html, "<a href=javascript", "")
        html = Replace(html, "<a href='javascript", "")

        html = Replace(html, "<a href=""addfavorite", "")
        html = Replace(html, "<a href=addfavorite", "")
        html = Replace(html, "<a href='addfavorite", "")

        html = Replace(html, "<a href=""mailto", "")
        html = Replace(html, "<a href=mailto", "")
        html = Replace(html, "<a href='mailto", "")

        html = Replace(html, "<a href=""#", "")
        html = Replace(html, "<a href=#", "")
        html = Replace(html, "<a href='#", "")

        html = Replace(html, "<a href=""tencent:", "")
        html = Replace(html, "<a href=tencent:", "")
        html = Replace(html, "<a href='tencent", "")

        Dim t() As String
        Dim link As String
        Dim link0 As String
        Dim linktitle As String
        Dim flag, linkfixed, linkx, linkwww As String
        If InStr(chkurl, "www.") > 0 Then
            linkfixed = Split(chkurl, "www.")(1)
        ElseIf InStr(chkurl, "http://") > 0 Then
            linkfixed = Split(chkurl, "http://")(1)
        Else
            linkfixed = chkurl
        End If
        If Microsoft.VisualBasic.Right(linkfixed, 1) = "/" Then
            linkfixed = Microsoft.VisualBasic.Left(linkfixed, Len(linkfixed) - 1)
        End If
        linkwww = "www." + linkfixed

        If checksub = True Then
            linkx = linkwww
        Else
            linkx = linkfixed
        End If

        t = Split(LCase(html), "<a ")

        For i As Integer = 1 To UBound(t)
            link = GetMemo(LCase(t(i)), "href=", "</a>")

            If link <> "" Then
                link0 = Split(link, ">")(0)
                flag = Split(link0, " ")(0)
                linkfixed = Replace(Replace(flag, "'", ""), """", "")
                linkfixed = LCase(Trim(linkfixed))
                If InStr(linkfixed, "]") = 0 And InStr(linkfixed, ".exe") = 0 And linkfixed <> "" Then
                    If InStr(link, ">") <> 0 Then
                        ' The title is everything after the first ">", here "B".
                        linktitle = Replace(link, Split(link, ">")(0) + ">", "")
                    Else
                        linktitle = ""
                    End If
                    If InStr(linkfixed, "http://") = 1 And InStr(linkfixed, linkx) = 0 Then
                        c += 1
                        If Microsoft.VisualBasic.Right(linkfixed, 1) = "/" Then
                            linkfixed = Microsoft.VisualBasic.Left(linkfixed, Len(linkfixed) - 1)
                        End If
                        If Not CheckInListview(Replace(linkfixed, "http://", ""), lv) Then
                            lv.Items.Add(Replace(linkfixed, "http://", ""))
                            lv.Items(lv.Items.Count - 1).SubItems.Add(linktitle)
                            lv.Items(lv.Items.Count - 1).Tag = linkfixed
                        End If

                    End If
                End If
            End If
        Next
    End Sub

End Class
