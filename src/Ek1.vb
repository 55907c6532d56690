' Formatting helpers that act on whatever cells are selected in the host Excel application,
' reached through Globals.ThisAddIn.Application, plus a range check and a sheet lock. The
' formatting routines write number formats, alignment, fill, borders or conditional formats
' straight onto Selection and keep no state between calls. check1 instead walks a range passed to
' it and reports whether its cells fit the layout named by its mode string, and koru protects a
' worksheet passed to it.
Imports Excel = Microsoft.Office.Interop.Excel

Module Ek1
    Sub binler()
        Globals.ThisAddIn.Application.Selection.NumberFormat = "#,##0"
    End Sub
    Sub virgul()
        Globals.ThisAddIn.Application.Selection.NumberFormat = "#,##0.00"
    End Sub

    Sub ortawrap()
        Globals.ThisAddIn.Application.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        Globals.ThisAddIn.Application.Selection.WrapText = True

    End Sub
    ''' <summary>
    ''' Each Add appends a rule at the end of the collection, and SetFirstPriority moves it to
    ''' position 1, which is why the FormatConditions(1) lines that follow style the rule just
    ''' added.
    ''' </summary>
    Sub sart()
        Globals.ThisAddIn.Application.Selection.FormatConditions.Add(Type:=Excel.XlFormatConditionType.xlCellValue, Operator:=Excel.XlFormatConditionOperator.xlGreater, _
        Formula1:="=0")
        Globals.ThisAddIn.Application.Selection.FormatConditions(Globals.ThisAddIn.Application.Selection.FormatConditions.Count).SetFirstPriority

        With Globals.ThisAddIn.Application.Selection.FormatConditions(1).Font
            .Color = -16752384
            .TintAndShade = 0
        End With

        With Globals.ThisAddIn.Application.Selection.FormatConditions(1).Interior
            .Color = 13561798
            .TintAndShade = 0
        End With
        Globals.ThisAddIn.Application.Selection.FormatConditions(1).StopIfTrue = False

        ' Once this second rule is raised to first priority, the >0 rule drops to position 2, so
        ' the lines below restyle only the <0 rule. StopIfTrue False lets both rules be evaluated.
        Globals.ThisAddIn.Application.Selection.FormatConditions.Add(Type:=Excel.XlFormatConditionType.xlCellValue, Operator:=Excel.XlFormatConditionOperator.xlLess, _
          Formula1:="=0")
        Globals.ThisAddIn.Application.Selection.FormatConditions(Globals.ThisAddIn.Application.Selection.FormatConditions.Count).SetFirstPriority

        With Globals.ThisAddIn.Application.Selection.FormatConditions(1).Font
            .Color = -16383844
            .TintAndShade = 0
        End With

        With Globals.ThisAddIn.Application.Selection.FormatConditions(1).Interior
            .Color = 13551615
            .TintAndShade = 0
        End With
        Globals.ThisAddIn.Application.Selection.FormatConditions(1).StopIfTrue = False
    End Sub
    Sub ortawrap2()
        Globals.ThisAddIn.Application.Selection.HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        Globals.ThisAddIn.Application.Selection.WrapText = True
        Globals.ThisAddIn.Application.Selection.interior.color = RGB(255, 255, 0)
        Globals.ThisAddIn.Application.Selection.Borders.linestyle = Excel.XlLineStyle.xlContinuous

    End Sub
    ''' <summary>
    ''' Checks every cell with no early exit: any failing cell sets the result to False. In every
    ''' mode but donut, row 1 is skipped, so a one-row range returns True.
    ''' </summary>
    Function check1(ByVal x As Excel.Range, ByVal m As String) As Boolean
        Dim gecerli As Boolean = True


        If m = "gantt1" Then
            For i = 2 To x.Rows.Count
                ' gantt1 rows need a date in column 2 and a number in column 3, and other columns
                ' are not checked.
                If IsNumeric(x(i, 3).value) And IsDate(x(i, 2).value) Then
                Else
                    gecerli = False
                End If

            Next
        ElseIf m = "gantt2" Then
            For i = 2 To x.Rows.Count
                For j = 2 To x.Columns.Count
                    If IsDate(x(i, j).value) Then
                    Else
                        gecerli = False
                    End If

                Next
            Next

        ElseIf m = "donut" Then
            For i = 1 To x.Rows.Count
                If IsNumeric(x(i, 3).value) Then
                Else
                    gecerli = False
                End If

            Next

        Else
            For i = 2 To x.Rows.Count
                For j = 2 To x.Columns.Count
                    If IsNumeric(x(i, j).value) Then
                    Else
                        gecerli = False
                    End If

                Next
            Next
        End If

        Return gecerli
    End Function
    ''' <summary>
    ''' Protects drawings, contents and scenarios with a password fixed in the code, so unprotecting
    ''' needs that same string.
    ''' </summary>
    Sub koru(ByVal s As Excel.Worksheet)
        CType(s, Excel._Worksheet).Protect("120909", DrawingObjects:=True, Contents:=True, _
         Scenarios:=True)

    End Sub
End Module
