'' Implements the manual sorting of items by columns.
Public Class ListViewItemComparer
    Implements IComparer
    ''' <summary>
    ''' Sort columns in priority order, where -1 marks an unused level. Compare picks its mode from
    ''' which of these are set: col only, col through col4, or all five.
    ''' </summary>
    Private col As Integer = -1
    Private col2 As Integer = -1
    Private col3 As Integer = -1
    Private col4 As Integer = -1
    Private col5 As Integer = -1

    ''' <summary>
    ''' Per-level reverse flags; each one applies only when its own column decides the comparison.
    ''' </summary>
    Private colRevSort As Boolean = False
    Private col2RevSort As Boolean = False
    Private col3RevSort As Boolean = False
    Private col4RevSort As Boolean = False
    Private col5RevSort As Boolean = False
    ''' <summary>
    ''' Reverses the order in single-column mode only; the multi-column modes ignore it.
    ''' </summary>
    Public m_bAltSort As Boolean
    Public Sub New()
        ' With no arguments the comparer sorts by the first column.
        col = 0
    End Sub 'New
    ''' <summary>
    ''' Leaves col2 at -1, which selects single-column mode in Compare.
    ''' </summary>
    Public Sub New(ByVal column As Integer)
        col = column
    End Sub 'New

    ''' <summary>
    ''' Four-level constructors leave col5 at -1, which selects the four-column branch of Compare.
    ''' </summary>
    Public Sub New(ByVal column As Integer, ByVal column2 As Integer, ByVal column3 As Integer, ByVal column4 As Integer)
        col = column
        col2 = column2
        col3 = column3
        col4 = column4
    End Sub

    Public Sub New(ByVal column As Integer, ByVal column2 As Integer, ByVal column3 As Integer, ByVal column4 As Integer, ByVal bColumnRevSort As Boolean, ByVal bColumn2RevSort As Boolean, ByVal bColumn3RevSort As Boolean, ByVal bColumn4RevSort As Boolean)
        col = column
        col2 = column2
        col3 = column3
        col4 = column4

        colRevSort = bColumnRevSort
        col2RevSort = bColumn2RevSort
        col3RevSort = bColumn3RevSort
        col4RevSort = bColumn4RevSort

    End Sub

    Public Sub New(ByVal column As Integer, ByVal column2 As Integer, ByVal column3 As Integer, ByVal column4 As Integer, ByVal column5 As Integer)
        col = column
        col2 = column2
        col3 = column3
        col4 = column4
        col5 = column5
    End Sub

    Public Sub New(ByVal column As Integer, ByVal column2 As Integer, ByVal column3 As Integer, ByVal column4 As Integer, ByVal column5 As Integer, ByVal bColumnRevSort As Boolean, ByVal bColumn2RevSort As Boolean, ByVal bColumn3RevSort As Boolean, ByVal bColumn4RevSort As Boolean, ByVal bColumn5RevSort As Boolean)
        col = column
        col2 = column2
        col3 = column3
        col4 = column4
        col5 = column5

        colRevSort = bColumnRevSort
        col2RevSort = bColumn2RevSort
        col3RevSort = bColumn3RevSort
        col4RevSort = bColumn4RevSort
        col5RevSort = bColumn5RevSort

    End Sub

    ''' <summary>
    ''' Each item is cast to ListViewItem, and every configured column index must exist in both
    ''' items' SubItems.
    ''' </summary>
    Public Function Compare(ByVal x As [Object], ByVal y As [Object]) As Integer Implements IComparer.Compare
        Dim returnVal As Integer

        Dim lviX As ListViewItem = CType(x, ListViewItem)
        Dim lviY As ListViewItem = CType(y, ListViewItem)
        ' In single-column mode colRevSort is not consulted; only m_bAltSort is used, and it swaps
        ' the arguments.
        If col2 = -1 Then
            If m_bAltSort = False Then
                returnVal = CompareValues(lviX.SubItems(col).Text, lviY.SubItems(col).Text)
            Else
                returnVal = CompareValues(lviY.SubItems(col).Text, lviX.SubItems(col).Text)
            End If


        ElseIf col5 = -1 Then

            ' Each level is first tested with the forward comparison, and only the first level
            ' whose values differ is compared again with its own reverse flag. For rows ("A","2")
            ' and ("A","10") on columns 0 and 1, the first level ties and the second returns -1,
            ' or 1 if col2RevSort is set.
            If CompareValues(lviX.SubItems(col).Text, lviY.SubItems(col).Text) = 0 Then
                If CompareValues(lviX.SubItems(col2).Text, lviY.SubItems(col2).Text) = 0 Then
                    If CompareValues(lviX.SubItems(col3).Text, lviY.SubItems(col3).Text) = 0 Then
                        If col4RevSort = False Then
                            returnVal = CompareValues(lviX.SubItems(col4).Text, lviY.SubItems(col4).Text)
                        Else
                            ' When all four levels tie, both paths return 0.
                            returnVal = CompareValuesRev(lviX.SubItems(col4).Text, lviY.SubItems(col4).Text)
                        End If
                    Else
                        If col3RevSort = False Then
                            returnVal = CompareValues(lviX.SubItems(col3).Text, lviY.SubItems(col3).Text)
                        Else
                            returnVal = CompareValuesRev(lviX.SubItems(col3).Text, lviY.SubItems(col3).Text)
                        End If
                    End If
                Else
                    If col2RevSort = False Then
                        returnVal = CompareValues(lviX.SubItems(col2).Text, lviY.SubItems(col2).Text)
                    Else
                        returnVal = CompareValuesRev(lviX.SubItems(col2).Text, lviY.SubItems(col2).Text)
                    End If
                End If
            Else
                If colRevSort = False Then
                    returnVal = CompareValues(lviX.SubItems(col).Text, lviY.SubItems(col).Text)
                Else
                    returnVal = CompareValuesRev(lviX.SubItems(col).Text, lviY.SubItems(col).Text)
                End If
            End If

        Else
            ' The five-level mode follows the same pattern with one more level before the last.
            If CompareValues(lviX.SubItems(col).Text, lviY.SubItems(col).Text) = 0 Then
                If CompareValues(lviX.SubItems(col2).Text, lviY.SubItems(col2).Text) = 0 Then
                    If CompareValues(lviX.SubItems(col3).Text, lviY.SubItems(col3).Text) = 0 Then
                        If CompareValues(lviX.SubItems(col4).Text, lviY.SubItems(col4).Text) = 0 Then
                            If col5RevSort = False Then
                                returnVal = CompareValues(lviX.SubItems(col5).Text, lviY.SubItems(col5).Text)
                            Else
                                returnVal = CompareValuesRev(lviX.SubItems(col5).Text, lviY.SubItems(col5).Text)
                            End If
                        Else
                            If col4RevSort = False Then
                                returnVal = CompareValues(lviX.SubItems(col4).Text, lviY.SubItems(col4).Text)
                            Else
                                returnVal = CompareValuesRev(lviX.SubItems(col4).Text, lviY.SubItems(col4).Text)
                            End If
                        End If
                    Else
                        If col3RevSort = False Then
                            returnVal = CompareValues(lviX.SubItems(col3).Text, lviY.SubItems(col3).Text)
                        Else
                            returnVal = CompareValuesRev(lviX.SubItems(col3).Text, lviY.SubItems(col3).Text)
                        End If
                    End If
                Else
                    If col2RevSort = False Then
                        returnVal = CompareValues(lviX.SubItems(col2).Text, lviY.SubItems(col2).Text)
                    Else
                        returnVal = CompareValuesRev(lviX.SubItems(col2).Text, lviY.SubItems(col2).Text)
                    End If
                End If
            Else
                If colRevSort = False Then
                    returnVal = CompareValues(lviX.SubItems(col).Text, lviY.SubItems(col).Text)
                Else
                    returnVal = CompareValuesRev(lviX.SubItems(col).Text, lviY.SubItems(col).Text)
                End If
            End If
        End If

        Return returnVal

    End Function 'Compare 

    Private Function CompareValues(ByVal x As String, ByVal y As String) As Integer

        Dim returnVal As Integer
        ' The comparison is numeric only when both texts pass IsNumeric, so "10" sorts after "9".
        ' If either text is not numeric, both are compared as strings, where "10" comes before
        ' "9".
        If IsNumeric(x) And IsNumeric(y) Then
            ' Only the sign of the difference is kept, mapped to 1, 0 or -1.
            Dim dblVal As Double = CDbl(x) - CDbl(y)

            if dblVal > 0 then
                returnVal = 1

            elseif dblVal = 0 then

                returnVal = 0

            elseif dblVal < 0 then

                returnVal = -1

            end if
        Else
            ' String.Compare with two arguments is culture-sensitive and case-sensitive.
            returnVal = String.Compare(x, y)
        End If

        Return returnVal

    End Function 'CompareValues

    ''' <summary>
    ''' Gives the same ordering as CompareValues reversed, and is used for levels whose reverse flag
    ''' is set.
    ''' </summary>
    Private Function CompareValuesRev(ByVal x As String, ByVal y As String) As Integer

        Dim returnVal As Integer
        If IsNumeric(x) And IsNumeric(y) Then
            ' The operands are swapped against CompareValues, so each nonzero result has the
            ' opposite sign.
            Dim dblVal As Double = CDbl(y) - CDbl(x)

            if dblVal > 0 then
                returnVal = 1

            elseif dblVal = 0 then

                returnVal = 0

            elseif dblVal < 0 then

                returnVal = -1

            end if
        Else
            ' Swapping y and x reverses the string order as well.
            returnVal = String.Compare(y, x)
        End If

        Return returnVal

    End Function 'CompareValuesRev
End Class
