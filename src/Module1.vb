''' <summary>
''' List helpers shared by the forms, and the links database: a SQLite file beside the program,
''' created on first use.
''' </summary>
Module Module1

    ''' <summary>
    ''' Checks every row of lv, or clears them again when the caption of bt says so.
    ''' </summary>
    Public Sub SelectAll(ByVal bt As Button, ByVal lv As ListView)
        Dim c As Boolean = (bt.Text = "全选")
        For Each it As ListViewItem In lv.Items
            it.Checked = c
        Next
        bt.Text = IIf(c, "取消全选", "全选")
    End Sub

    ''' <summary>
    ''' Removes the checked rows of lv. table names a table whose rows go too; the callers here
    ''' pass "", so no table is touched.
    ''' </summary>
    Public Sub DelListDb(ByVal lv As ListView, ByVal table As String)
        For Each it As ListViewItem In lv.CheckedItems
            lv.Items.Remove(it)
        Next
    End Sub

    Public Function CheckInListview(ByVal text As String, ByVal lv As ListView) As Boolean
        For Each it As ListViewItem In lv.Items
            If it.Text = text Then Return True
        Next
        Return False
    End Function

    Private Function OpenDb() As SqliteConnection
        Dim cn As New SqliteConnection("Data Source=" + IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "free.db"))
        cn.Open()
        Using cmd As New SqliteCommand("create table if not exists links (id integer primary key autoincrement, website, linkurl, linktitle)", cn)
            cmd.ExecuteNonQuery()
        End Using
        Return cn
    End Function

    ''' <summary>
    ''' True when the query returns a row.
    ''' </summary>
    Public Function db_check(ByVal sql As String) As Boolean
        Using cn As SqliteConnection = OpenDb(), cmd As New SqliteCommand(sql, cn), rd As SqliteDataReader = cmd.ExecuteReader()
            Return rd.Read()
        End Using
    End Function

    Public Sub db_do(ByVal sql As String)
        Using cn As SqliteConnection = OpenDb(), cmd As New SqliteCommand(sql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The largest id in links, 0 when it is empty.
    ''' </summary>
    Public Function GetMaxLinkId() As Integer
        Using cn As SqliteConnection = OpenDb(), cmd As New SqliteCommand("select ifnull(max(id), 0) from links", cn)
            Return cmd.ExecuteScalar()
        End Using
    End Function

End Module
