''' <summary>
''' How each chart's table is laid out, as the chart code checks it.
''' </summary>
Public Class Tips
    ''' <summary>
    ''' Load sets Label1 each time the form loads, so this text replaces whatever the designer gave
    ''' the label.
    ''' </summary>
    Private Sub Tips_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each vbLf ends a line, and a doubled vbLf leaves an empty line between the opening
        ' instruction, the list of chart layouts and the closing note. Each chart's layout takes
        ' one line.
        Label1.Text = "Select the table, then click the chart's button." & vbLf & vbLf &
            "Waterfall Chart: 3 columns and at least 3 rows. A header row, then one row for each change (the change is column 2 minus column 3), then a closing row: its column 3 is the opening bar and its column 2 the closing bar." & vbLf &
            "Gantt Chart: 3 columns and a header row: task, start date, then the duration in days or the end date." & vbLf &
            "Mirror Chart: 3 columns and a header row: name, the left value, the right value." & vbLf &
            "BubbleX Chart: 4 columns and a header row: name, X, Y, bubble size." & vbLf &
            "Double Donut: 3 columns, no header: category, subcategory, value." & vbLf & vbLf &
            "The numeric columns take numbers only."
    End Sub
End Class
