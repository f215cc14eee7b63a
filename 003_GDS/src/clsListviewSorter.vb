Imports System.Collections
Imports System.Windows.Forms

Public Class clsListviewSorter
    Implements IComparer
    ' Specifies the column to be sorted
    Private m_ColumnNumber As Integer
    ' Specifies the order in which to sort (i.e. 'Ascending').
    Private m_SortOrder As SortOrder

    ' Class constructor.  Initializes various elements
    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        ' Initialize the column number and sort order.
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    ' This method is inherited from the IComparer interface.
    ' It compares the two objects passed as numbers, dates
    ' or, failing that, as text.
    '
    ' x: First object to be compared
    ' y: Second object to be compared
    '
    ' The result of the comparison. "0" if equal,
    ' negative if 'x' is less than 'y' and
    ' positive if 'x' is greater than 'y'
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item_x As ListViewItem = x
        Dim item_y As ListViewItem = y

        ' Get the sub-item values.
        Dim string_x As String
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

        ' Compare them.
        If m_SortOrder = SortOrder.Ascending Then
            If IsNumeric(string_x) And IsNumeric(string_y) Then
                Return Val(string_x).CompareTo(Val(string_y))
            ElseIf IsDate(string_x) And IsDate(string_y) Then
                Return Date.Parse(string_x).CompareTo(Date.Parse(string_y))
            Else
                Return String.Compare(string_x, string_y)
            End If
        Else
            If IsNumeric(string_x) And IsNumeric(string_y) Then
                Return Val(string_y).CompareTo(Val(string_x))
            ElseIf IsDate(string_x) And IsDate(string_y) Then
                Return Date.Parse(string_y).CompareTo(Date.Parse(string_x))
            Else
                Return String.Compare(string_y, string_x)
            End If
        End If
    End Function
End Class
