Imports System.Data
Imports System.IO
Imports PivotStats

' Reads a tab-separated plays file (a header line of column names, then one play a line) and prints
' its pivot tree on the columns named after the file.
Module Program
    Sub Main(args As String())
        Dim lines = File.ReadAllLines(args(0))
        Dim table As New DataTable
        For Each name In lines(0).Split(vbTab)
            table.Columns.Add(name)
        Next
        For Each line In lines.Skip(1)
            table.Rows.Add(line.Split(vbTab))
        Next
        Dim statsPivot As New NFLStatsPivot(table)
        statsPivot.pivotColumns = New PivotColumns
        For Each name In args.Skip(1)
            If Not table.Columns.Contains(name) Then
                Console.WriteLine("The file has no column " & name & ".")
                Return
            End If
            statsPivot.pivotColumns.Add(New PivotColumn With {.columnName = name})
        Next
        statsPivot.pivotData()
        Print(statsPivot.rootPivotField, "")
    End Sub

    Sub Print(field As PivotField, indent As String)
        For Each child In field.children
            If child.children IsNot Nothing Then
                Console.WriteLine(indent & child.value & ": " & child.playCount & " plays, " & child.sumOfYards & " yards, " & child.avgYards.ToString("0.0") & " avg")
                Print(child, indent & "  ")
            End If
        Next
    End Sub
End Module
