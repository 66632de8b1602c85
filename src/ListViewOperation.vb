''' <summary>
''' Selects and scrolls to the next list view item whose text contains a search string, ignoring
''' case. A static position kept across calls makes repeated searches step through the matches and
''' wrap around to the first item. In Details view, each column's subitem is checked; in other
''' views, only the item text is checked.
''' </summary>
Public Class ListViewOperation
    Public Shared Sub FindInListView(ByVal ListViewName As ListView, ByVal FoundText As String)
        Try
            With ListViewName

                If FoundText <> "" Then
                    Dim i As ListViewItem
                    For Each i In .SelectedItems
                        i.Selected = False
                    Next
                    ' Static keeps p across calls, shared by every list view passed in, and -1
                    ' makes the first search start at item 0.
                    Static p As Integer = -1
                    ' Count+1 passes: with 3 items and p=1, it visits items 2, 0, 1 and 2, so the
                    ' previous match is checked last.
                    For z As Integer = 0 To .Items.Count
                        p += 1
                        If p >= .Items.Count Then p = 0
                        If ListViewName.View = View.Details Then
                            ' Min limits the check to subitems that have a matching column.
                            For n As Integer = 0 To Math.Min(.Columns.Count, .Items(p).SubItems.Count) - 1
                                If .Items(p).SubItems(n).Text.ToLower.Contains(FoundText.ToLower) = False Then _
                                    Continue For
                                .Focus()
                                .Items(p).Selected = True
                                .Items(p).EnsureVisible()
                                System.Windows.Forms.Application.DoEvents()
                                Exit Sub
                            Next
                        Else
                            If .Items(p).Text.ToLower.Contains(FoundText.ToLower) = False Then _
                               Continue For
                            .Focus()
                            .Items(p).Selected = True
                            .Items(p).EnsureVisible()
                            System.Windows.Forms.Application.DoEvents()
                            Exit Sub
                        End If
                    Next

                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

End Class
