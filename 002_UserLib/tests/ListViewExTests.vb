Public Class ListViewExTests
    Private Shared Function NewList() As ListViewEx
        Dim lsv As New ListViewEx With {.Size = New Size(300, 150)}
        lsv.Columns.Add("名前", 150)
        lsv.Columns.Add("拡張子", 80)
        lsv.HeaderVisual = ListViewEx.Header.Gradation
        Return lsv
    End Function

    Private Shared Function Names(ByVal lsv As ListViewEx) As String()
        Return lsv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>A header click sorts by that column and puts the marker on it; a second click on
    ''' the same header reverses the order; another header sorts ascending again.</summary>
    <Fact>
    Public Sub HeaderClick_SortsByColumn()
        Dim lsv As ListViewEx = NewList()
        For Each n As String() In {({"b", ".txt"}), ({"c", ".bmp"}), ({"a", ".vb"})}
            lsv.Items.Add(New ListViewItem(n))
        Next
        Using frm As New Form
            frm.Controls.Add(lsv)
            frm.Show()
            Invoke(lsv, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.Equal({"c", "b", "a"}, Names(lsv))
            Assert.Equal(1, lsv.MarkerIndex)
            Invoke(lsv, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.Equal({"a", "b", "c"}, Names(lsv))
            Invoke(lsv, "OnColumnClick", New ColumnClickEventArgs(0))
            Assert.Equal({"a", "b", "c"}, Names(lsv))
            Assert.Equal(0, lsv.MarkerIndex)
        End Using
    End Sub

    ''' <summary>On an empty list a header click neither sorts nor marks nor raises ColumnClick.</summary>
    <Fact>
    Public Sub HeaderClick_EmptyList_DoesNothing()
        Dim lsv As ListViewEx = NewList()
        Dim raised As Boolean
        AddHandler lsv.ColumnClick, Sub() raised = True
        Using frm As New Form
            frm.Controls.Add(lsv)
            frm.Show()
            Invoke(lsv, "OnColumnClick", New ColumnClickEventArgs(0))
            Assert.Equal(-1, lsv.MarkerIndex)
            Assert.False(raised)
        End Using
    End Sub

    ''' <summary>A column added after the list is shown sorts and takes the marker on a header
    ''' click and through MarkerSet; a row without a sub item there sorts as an empty text.</summary>
    <Fact>
    Public Sub HeaderClick_ColumnAddedLater_RowWithoutSubItem()
        Dim lsv As ListViewEx = NewList()
        lsv.Items.Add(New ListViewItem({"b", ".txt", "2"}))
        lsv.Items.Add(New ListViewItem({"a", ".vb", "1"}))
        lsv.Items.Add(New ListViewItem("c"))
        Using frm As New Form
            frm.Controls.Add(lsv)
            frm.Show()
            lsv.Columns.Add("サイズ", 60)
            Invoke(lsv, "OnColumnClick", New ColumnClickEventArgs(2))
            Assert.Equal({"c", "a", "b"}, Names(lsv))
            Assert.Equal(2, lsv.MarkerIndex)
            lsv.MarkerSet(2, ListViewEx.SortOrder.Descending)
            Assert.Equal({"b", "a", "c"}, Names(lsv))
            Invoke(lsv, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.Equal({"c", "b", "a"}, Names(lsv))
        End Using
    End Sub
End Class
