''' <summary>
''' Drives the program's forms on the test's thread, where its default instances live.
''' </summary>
Module Ui
    ''' <summary>The texts of the message boxes closed since CloseMessages.</summary>
    Public Messages As New List(Of String)
    Private WithEvents Closer As Timer

    ''' <summary>Closes each message box as it opens, keeping its text in Messages.</summary>
    Public Sub CloseMessages()
        Messages.Clear()
        Closer = New Timer With {.Interval = 50}
        Closer.Start()
    End Sub

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Pumps the message loop until cond holds; fails after 30 seconds.</summary>
    Public Sub WaitFor(ByVal cond As Func(Of Boolean))
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until cond()
            If sw.Elapsed.TotalSeconds > 30 Then Assert.Fail("timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Opens AddLink from Form1 with my site set, as a user does.</summary>
    Public Function OpenAddLink(ByVal site As String) As Free.AddLink
        Free.My.MyProject.Forms.Form1.TextBox1.Text = site
        Free.My.MyProject.Forms.Form1.Show()
        Free.My.MyProject.Forms.Form1.Button1.PerformClick()
        Return Free.My.MyProject.Forms.AddLink
    End Function

    ''' <summary>Each row as its text, then its anchor text or its icon.</summary>
    Public Function Rows(ByVal lv As ListView, ByVal icons As Boolean) As String()
        Return lv.Items.Cast(Of ListViewItem)().Select(Function(it) it.Text + " " + If(icons, it.ImageKey, it.SubItems(1).Text)).ToArray()
    End Function

    ''' <summary>The links stored for site, as url and title.</summary>
    Public Function StoredLinks(ByVal site As String) As List(Of String)
        Dim r As New List(Of String)
        Using cn As New SqliteConnection("Data Source=" + IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "free.db")), cmd As New SqliteCommand("select linkurl, linktitle from links where website = $site order by id", cn)
            cn.Open()
            cmd.Parameters.AddWithValue("$site", site)
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                Do While rd.Read()
                    r.Add(rd.GetString(0) + " " + rd.GetString(1))
                Loop
            End Using
        End Using
        Return r
    End Function

    Public Sub CloseForms()
        Closer.Dispose()
        Free.My.MyProject.Forms.AddLink = Nothing
        Free.My.MyProject.Forms.Form1 = Nothing
    End Sub
End Module

''' <summary>
''' Each test starts with an empty links table and closes the forms it opened.
''' </summary>
Public MustInherit Class FormTests
    <SetUp>
    Public Sub SetUp()
        Free.db_do("delete from links")
        CloseMessages()
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseForms()
    End Sub
End Class
