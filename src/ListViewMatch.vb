''' <summary>
''' Highlights ListView rows where any chosen column contains a search string, ignoring case, and
''' returns how many rows matched. SelectSearched then checks or unchecks rows, treating a white
''' foreground as a match, so it reflects the last highlighting pass, and any row made white
''' elsewhere counts too.
''' </summary>
Public Class ListViewMatch
    Public Shared Function GetMatchedFromListView(ByVal ListViewName As System.Windows.Forms.ListView, _
                               ByVal ComparedString As String, ByVal ColumnIndex As Byte()) As Integer

        ' ---------------------------------------------------
        ' gets matched search values in chosen listview
        ' results are returned as number of matches
        ' ---------------------------------------------------

        ListViewName.BeginUpdate()

        Dim MatchedCount As Integer

        ' Any exception, such as a column index beyond a row's subitems, ends the scan early;
        ' EndUpdate still runs and the count so far is returned.
        Try

            Dim LastMatchedFound As Integer = -1
            For j As Integer = 0 To ListViewName.Items.Count - 1
                ' An empty search string resets every row to default colours, so the result is 0.
                If ComparedString <> "" Then
                    For i As Integer = 0 To ColumnIndex.Length - 1
                        If ListViewName.Items(j).SubItems(ColumnIndex(i)).Text.ToLower().Contains(ComparedString.ToLower()) Then
                            ListViewName.Items(j).ForeColor = Color.White
                            ListViewName.Items(j).BackColor = SystemColors.HotTrack
                            LastMatchedFound = j
                            MatchedCount = MatchedCount + 1
                            ' This stops at the first matching column, so each row counts once;
                            ' with columns {0,2} matching only column 2, column 0 resets the
                            ' colours and column 2 then highlights the row.
                            Exit For
                        Else
                            ListViewName.Items(j).ForeColor = SystemColors.ControlText
                            ListViewName.Items(j).BackColor = SystemColors.Window
                        End If
                    Next
                Else
                    ListViewName.Items(j).ForeColor = SystemColors.ControlText
                    ListViewName.Items(j).BackColor = SystemColors.Window
                End If
            Next

            ' The view scrolls to the last matching row.
            If LastMatchedFound >= 0 Then
                ListViewName.Items(LastMatchedFound).EnsureVisible()
            End If

        Catch ex As Exception
        End Try

        ListViewName.EndUpdate()

        Return MatchedCount
    End Function

    Public Shared Sub SelectSearched(ByVal ListViewName As System.Windows.Forms.ListView, _
                                       ByVal [Checked] As Boolean, Optional ByVal SetOtherListToFalse As Boolean = False)


        For Each item As ListViewItem In ListViewName.Items
            If item.ForeColor = Color.White Then
                item.Checked = [Checked]
            Else
                ' Only with this flag are non-matching rows unchecked.
                If SetOtherListToFalse Then
                    item.Checked = False
                End If
            End If
        Next

    End Sub
End Class
