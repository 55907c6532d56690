' Ribbon click handlers for an Excel add-in. Five buttons open one of the dialogs held below,
' guarded by the shared ThisAddIn.menuacik flag: each writes the selection's address into a label
' on its dialog, copies the selection, and records that it ran in its dlg flag. The remaining
' buttons call routines defined outside this class, show the Tips or About window, open a web
' page, rebuild the Form1 for the current Excel window, or duplicate the active sheet.
Imports Microsoft.Office.Tools.Ribbon

Public Class Ribbon1
    ''' <summary>
    ''' Each dialog is created once per ribbon instance, and every later click shows that same
    ''' instance again.
    ''' </summary>
    Public d1 As New DialogWF
    Public d2 As New DialogGA
    Public d3 As New DialogMR
    Public d4 As New DialogBB
    Public d5 As New DialogDT
    ''' <summary>
    ''' Each dlg flag is set to True when its dialog is shown; nothing in this class reads or clears
    ''' them.
    ''' </summary>
    Public dlg1 As Boolean = False
    Public dlg2 As Boolean = False
    Public dlg3 As Boolean = False
    Public dlg4 As Boolean = False
    Public dlg5 As Boolean = False
    Public tip As New Tips
    Public about1 As New About

    Private Sub Button1_Click(sender As Object, e As RibbonControlEventArgs) Handles Button1.Click

        ' While menuacik is True, every dialog button in this class does nothing, so only one of
        ' these dialogs can be opened until the flag is cleared; nothing in this class sets it
        ' back to False.
        If ThisAddIn.menuacik = False Then
            ThisAddIn.menuacik = True
            d1.CreateControl()
            d1.Visible = True
            ' Only this button also makes the formum entry at index ps visible.
            ThisAddIn.formum.Item(ThisAddIn.ps).Visible = True
            Try

                ' Selection is late-bound, so if the current selection lacks an address or copy
                ' member the exception is swallowed, and the dialog stays open with its label
                ' unchanged.
                d1.Label3.Text = Globals.ThisAddIn.Application.Selection.address
                Globals.ThisAddIn.Application.Selection.copy()
            Catch ex As Exception
            End Try

            ' The flag is set even when reading or copying the selection failed.
            dlg1 = True
        Else
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As RibbonControlEventArgs) Handles Button2.Click
        If ThisAddIn.menuacik = False Then
            ThisAddIn.menuacik = True

            d2.CreateControl()
            d2.Visible = True
            Try
                d2.Label2.Text = Globals.ThisAddIn.Application.Selection.address
                Globals.ThisAddIn.Application.Selection.copy()
            Catch ex As Exception
            End Try
            dlg2 = True
        Else
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As RibbonControlEventArgs) Handles Button6.Click
        binler()
    End Sub

    Private Sub Button7_Click(sender As Object, e As RibbonControlEventArgs) Handles Button7.Click
        virgul()
    End Sub

    Private Sub Button8_Click(sender As Object, e As RibbonControlEventArgs) Handles Button8.Click
        ortawrap()
    End Sub

    Private Sub Button9_Click(sender As Object, e As RibbonControlEventArgs) Handles Button9.Click
        sart()
    End Sub

    Private Sub Button10_Click(sender As Object, e As RibbonControlEventArgs) Handles Button10.Click
        If ThisAddIn.menuacik = False Then
            ThisAddIn.menuacik = True
            d3.CreateControl()
            d3.Visible = True
            Try
                d3.Label3.Text = Globals.ThisAddIn.Application.Selection.address
                Globals.ThisAddIn.Application.Selection.copy()
            Catch ex As Exception
            End Try
            dlg3 = True
        Else
        End If
    End Sub

    Private Sub Button11_Click(sender As Object, e As RibbonControlEventArgs) Handles Button11.Click
        ortawrap2()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RibbonControlEventArgs) Handles Button3.Click
        ' ShowDialog blocks until Tips closes.
        tip.CreateControl()
        tip.ShowDialog()
    End Sub

    Private Sub Button4_Click(sender As Object, e As RibbonControlEventArgs) Handles Button4.Click
        Try
            ' Any failure to open the page is silently ignored.
            Process.Start("http://www.chartaddin.example")
        Catch
        End Try

    End Sub

    Private Sub Button5_Click(sender As Object, e As RibbonControlEventArgs) Handles Button5.Click
        about1.CreateControl()
        about1.ShowDialog()
    End Sub

    Private Sub Button12_Click(sender As Object, e As RibbonControlEventArgs) Handles Button12.Click
        If ThisAddIn.menuacik = False Then
            ThisAddIn.menuacik = True
            d4.CreateControl()
            d4.Visible = True
            ' This is the only dialog button that sets CutCopyMode before the copy.
            Globals.ThisAddIn.Application.CutCopyMode = True
            Try
                d4.Label2.Text = Globals.ThisAddIn.Application.Selection.address
                Globals.ThisAddIn.Application.Selection.copy()
            Catch ex As Exception
            End Try
            dlg4 = True
        Else
        End If
    End Sub

    Private Sub Button13_Click(sender As Object, e As RibbonControlEventArgs) Handles Button13.Click
        If ThisAddIn.menuacik = False Then
            ThisAddIn.menuacik = True
            d5.CreateControl()
            d5.Visible = True
            Try
                d5.Label3.Text = Globals.ThisAddIn.Application.Selection.address
                Globals.ThisAddIn.Application.Selection.copy()
            Catch ex As Exception
            End Try
            dlg5 = True
        Else
        End If
    End Sub

    ''' <summary>
    ''' Two ribbon buttons share this handler.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As RibbonControlEventArgs) Handles Button144.Click, Button14.Click

        Dim slot As Integer

        ' Looks for the pane slot whose handle matches this Excel window. Slots 1 to 50 are
        ' checked, a later match wins, and if none matches slot stays 0.
        For j = 1 To 50
            If ThisAddIn.hand(j) = Globals.ThisAddIn.Application.Hwnd Then slot = j
        Next j


        ' The Form1 in the matched slot is disposed and replaced by a new one owned by ynp at the
        ' same index; when no handle matched, slot 0 of both arrays is used.
        ThisAddIn.formum(slot).Dispose()
        ThisAddIn.formum(slot) = New Form1
        ThisAddIn.formum(slot).Show(ThisAddIn.ynp(slot))

    End Sub

    Private Sub Button15_Click(sender As Object, e As RibbonControlEventArgs) Handles Button15.Click

        ' The copy is inserted directly after the sheet it was made from.
        Globals.ThisAddIn.Application.ActiveSheet.Copy(After:=Globals.ThisAddIn.Application.ActiveSheet)

    End Sub
End Class
