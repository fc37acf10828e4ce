''' <summary>
''' Orders ListView items for the sort column, picking the comparison from that column's header text
''' in the item's own ListView. Items whose ImageKey contains "0folder" are compared by value with
''' each other, and so are items without it. A mixed pair falls back to comparing image keys, which
''' keeps the two kinds apart. Unmatched headers, or rows missing the column's subitem, compare as
''' equal, and descending order negates the result.
''' </summary>
Friend Class ListViewSorter
  Implements IComparer
  Dim IntColumnNum As Integer                           'column to sort on
  Dim SrtSorting As SortOrder                           'the direction to sort 

  Public Sub New(ColumnNum As Integer, CurrentSort As SortOrder)
    Me.IntColumnNum = ColumnNum
    Me.SrtSorting = CurrentSort
  End Sub

  Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
    Dim intResult As Integer
    ' Header text is matched in lower case, so renaming a column header changes which branch runs.
    If (CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "name") Then
      If (CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
        intResult = String.Compare(CType(x, ListViewItem).Text, CType(y, ListViewItem).Text)
      ElseIf (Not CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso Not CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
        intResult = String.Compare(CType(x, ListViewItem).Text, CType(y, ListViewItem).Text)
      Else
        ' With one item of each kind, the ImageKey strings decide which kind comes first. Every
        ' column branch uses this same rule.
        intResult = String.Compare(CType(x, ListViewItem).ImageKey, CType(y, ListViewItem).ImageKey)
      End If
    ElseIf (CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "size") Then
      ' If either item lacks the subitem, intResult stays 0 and the pair counts as equal.
      If (CType(x, ListViewItem).SubItems.Count > IntColumnNum AndAlso CType(y, ListViewItem).SubItems.Count > IntColumnNum) Then
        If (CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
          ' Folder sizes compare as display text, so "9" sorts after "10".
          intResult = String.Compare(CType(x, ListViewItem).SubItems(IntColumnNum).Text, CType(y, ListViewItem).SubItems(IntColumnNum).Text)
        ElseIf (Not CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso Not CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
          ' Size for non-folder items is read from the Tag as two numbers split on "~", taking the
          ' second minus the first. For Tag "10~50" that gives 40. Int truncates only x's
          ' difference, which is then compared with y's untruncated difference.
          intResult = Int(CType(CType(x, ListViewItem).Tag.ToString().Split("~"c)(1), Double) - CType(CType(x, ListViewItem).Tag.ToString().Split("~"c)(0), Double)).CompareTo(CType(CType(y, ListViewItem).Tag.ToString().Split("~"c)(1), Double) - CType(CType(y, ListViewItem).Tag.ToString().Split("~"c)(0), Double))
        Else
          intResult = String.Compare(CType(x, ListViewItem).ImageKey, CType(y, ListViewItem).ImageKey)
        End If
      End If
    ElseIf (CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "last modified" Or CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "date created") Then
      If (CType(x, ListViewItem).SubItems.Count > IntColumnNum AndAlso CType(y, ListViewItem).SubItems.Count > IntColumnNum) Then
        If (CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
          ' An empty date on either side leaves intResult at 0. Otherwise CDate parses the
          ' displayed text using the current culture.
          If (CType(x, ListViewItem).SubItems(IntColumnNum).Text <> "" AndAlso CType(y, ListViewItem).SubItems(IntColumnNum).Text <> "") Then
            intResult = DateTime.Compare(CDate(CType(x, ListViewItem).SubItems(IntColumnNum).Text), CDate(CType(y, ListViewItem).SubItems(IntColumnNum).Text))
          End If
        ElseIf (Not CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso Not CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
          If (CType(x, ListViewItem).SubItems(IntColumnNum).Text <> "" AndAlso CType(y, ListViewItem).SubItems(IntColumnNum).Text <> "") Then
            intResult = DateTime.Compare(CDate(CType(x, ListViewItem).SubItems(IntColumnNum).Text), CDate(CType(y, ListViewItem).SubItems(IntColumnNum).Text))
          End If
        Else
          intResult = String.Compare(CType(x, ListViewItem).ImageKey, CType(y, ListViewItem).ImageKey)
        End If
      End If
    ElseIf ((CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "attributes" Or CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "path" Or CType(x, ListViewItem).ListView.Columns(IntColumnNum).Text.ToLower() = "extension") AndAlso CType(x, ListViewItem).SubItems.Count > IntColumnNum AndAlso CType(y, ListViewItem).SubItems.Count > IntColumnNum) Then
      If (CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
        intResult = String.Compare(CType(x, ListViewItem).SubItems(IntColumnNum).Text, CType(y, ListViewItem).SubItems(IntColumnNum).Text)
      ElseIf (Not CType(x, ListViewItem).ImageKey.Contains("0folder") AndAlso Not CType(y, ListViewItem).ImageKey.Contains("0folder")) Then
        intResult = String.Compare(CType(x, ListViewItem).SubItems(IntColumnNum).Text, CType(y, ListViewItem).SubItems(IntColumnNum).Text)
      Else
        intResult = String.Compare(CType(x, ListViewItem).ImageKey, CType(y, ListViewItem).ImageKey)
      End If
    End If

    ' Descending order returns the negated ascending result, and a result of 0 stays 0 in both
    ' directions.
    If (SrtSorting = SortOrder.Ascending) Then
      Return intResult
    Else
      Return -intResult
    End If
  End Function

End Class
