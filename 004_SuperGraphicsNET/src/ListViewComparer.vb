''' <summary>
''' Orders ListView items by the text of one subitem column, as an IComparer that a ListView sort
''' can use. The column and direction are fixed at construction, and each Compare tries the texts as
''' numbers, then as dates, then as plain strings.
''' </summary>
Class ListViewComparer
    Implements System.Collections.IComparer

    Dim m_ColumnNumber As Integer
    Dim m_SortOrder As SortOrder

    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order

    End Sub
    ''' <summary>
    ''' x and y must be ListViewItems, or DirectCast throws.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)


        Dim string_x As String
        ' If an item lacks the column, its text reads as an empty string, which is neither numeric
        ' nor a date, so the pair is compared as strings.
        If item_x.SubItems.Count <= m_ColumnNumber Then
            string_x = ""
        Else
            string_x = item_x.SubItems(m_ColumnNumber).Text
        End If

        Dim string_y As String
        If item_y.SubItems.Count <= m_ColumnNumber Then
            string_y = ""
        Else
            string_y = item_y.SubItems(m_ColumnNumber).Text
        End If

        ' Any order other than Ascending, None included, sorts descending by swapping the
        ' operands.
        If m_SortOrder = SortOrder.Ascending Then

            ' Numeric order applies only when both texts are numbers: "10" against "9" compares 10
            ' with 9 and returns 1, whereas a string compare would put "10" first.
            If (IsNumeric(string_x)) And (IsNumeric(string_y)) Then
                ' This is a number.
                Return (CDbl(string_x).CompareTo(CDbl(string_y)))
            Else
                ' See if this is a date.
                If (IsDate(string_x)) And (IsDate(string_y)) Then
                    ' This is a date.
                    Return (DateTime.Parse(string_x).CompareTo(DateTime.Parse(string_y)))
                Else
                    ' Compare as strings.
                    Return (String.Compare(string_x, string_y))
                End If
            End If
        Else
            ' Return the inverse of the comparison.
            If (IsNumeric(string_x)) And (IsNumeric(string_y)) Then
                ' This is a number.
                Return (CDbl(string_y).CompareTo(CDbl(string_x)))
            Else
                ' See if this is a date.
                If (IsDate(string_x)) And (IsDate(string_y)) Then
                    ' This is a date.
                    Return (DateTime.Parse(string_y).CompareTo(DateTime.Parse(string_x)))
                Else
                    ' Compare as strings.
                    Return (String.Compare(string_y, string_x))
                End If
            End If
        End If

    End Function

End Class
