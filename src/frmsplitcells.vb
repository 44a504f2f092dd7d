' Splits the text in the first column of the selected Excel range into pieces and writes them into
' new columns inserted to its right. One mode splits on a separator typed in the form and the
' other keeps only the first and last space-separated words. The split button's handler rejects
' oversized selections, then turns off recalculation and screen updating. It walks the rows while
' advancing a shared progress window, restores the application settings and closes the form.
' UpdatePBar draws the percentage over that window's bar after each row, so the bar's Maximum must
' be set before the loop starts.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class frmsplitcells
    ''' <summary>
    ''' Created once per form instance and reused by both modes; after a run it is hidden rather
    ''' than disposed, and its bar is reset to zero.
    ''' </summary>
    Private wnd As New frmprograsbar
    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Me.Close()
    End Sub

    Private Sub btnsplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsplit.Click
        If rsplitby.Checked = True Then
            Dim wks As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet 'obtain current worksheet object
            Dim rng As Excel.Range = wks.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address) 'get selected range
            Try
                If rng.Rows.Count * rng.Columns.Count <= 1000000 Then

                End If
                ' The limit is inclusive, so 1000 rows by 1000 columns (exactly 1,000,000 cells)
                ' is refused.
                If rng.Rows.Count * rng.Columns.Count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If
            Catch ex As Exception
                ' A very large selection, such as a whole sheet, overflows the Integer product of
                ' rows and columns and lands here with the same message.
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End Try

            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
            ' Recalculation and screen redraws are suspended while many cells are written one by
            ' one; the same settings are restored after the loop.
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
            Globals.ThisAddIn.Application.ScreenUpdating = False
            Dim noc As Integer = 0
            Dim words() As String
            Dim word As String = ""
            Dim x As Integer
            wnd.Show()
            wnd.ProgressBar1.Maximum = rng.Rows.Count
            For c As Long = 1 To rng.Rows.Count

                ' Rows whose Text is Nothing write nothing, but they still advance the progress
                ' bar so it reaches its Maximum.
                If rng(c, 1).text Is Nothing Then
                Else

                    word = LTrim(rng(c, 1).text)
                    word = RTrim(word)
                    ' An empty separator box falls back to a single space. Repeated separators
                    ' yield empty strings, and each empty string still takes a column.
                    If txtseparate.Text <> "" Then
                        words = Split(word, txtseparate.Text)
                    Else
                        words = Split(word, " ")
                    End If

                    ' noc counts the columns inserted so far, so only the shortfall is inserted
                    ' and the block widens to fit the widest row. For example, "a b" inserts 2
                    ' columns, and a later "a b c d" inserts 2 more at Column+3 and Column+4,
                    ' making noc 4.
                    If noc < words.Length Then
                        For j = 1 To words.Length - noc
                            wks.Columns(rng.Cells(c, 1).Column + noc + 1).Insert(Excel.Constants.xlRight)
                        Next
                        noc = words.Length
                    End If
                    For x = 1 To words.Length
                        ' Piece x goes x columns right of the range's first column, on the sheet
                        ' row of range row c. For a range starting at B5, c=3 and x=2 write to D7.
                        wks.Cells(rng.Row - 1 + c, rng.Column + x).value = words(x - 1)
                    Next

                End If
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
            If chkclearcontents.Checked = True Then
                ' Clear removes both the values and the formatting of the whole original
                ' selection.
                rng.Clear()
            End If
            Array.Clear(words, 0, words.Length)
            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            wnd.Hide()
            wnd.ProgressBar1.Value = 0
            Me.Close()
        End If
        If rfirstandlast.Checked = True Then
            Dim wks As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet 'obtain current worksheet object
            Dim rng As Excel.Range = wks.Range(Globals.ThisAddIn.Application.ActiveWindow.Selection.address) 'get selected range
            Try
                If rng.Rows.Count * rng.Columns.Count <= 1000000 Then

                End If
                If rng.Rows.Count * rng.Columns.Count >= 1000000 Then
                    Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                    MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                    Exit Sub
                End If
            Catch ex As Exception
                Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
                MsgBox("Please select a smaller range", MsgBoxStyle.Critical, "Too much cells selected")
                Exit Sub
            End Try

            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlWait
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationManual
            Globals.ThisAddIn.Application.ScreenUpdating = False
            Dim noc As Integer = 0
            Dim words() As String
            Dim word As String = ""
            wnd.Show()
            wnd.ProgressBar1.Maximum = rng.Rows.Count
            For c As Long = 1 To rng.Rows.Count

                If rng(c, 1).text Is Nothing Then
                Else

                    word = LTrim(rng(c, 1).text)
                    word = RTrim(word)
                    ' This mode always splits on a space and ignores the separator box.
                    words = Split(word, " ")
                    ' The two output columns are inserted once, at the first row that has text.
                    If noc < 2 Then
                        wks.Columns(rng.Cells(c, 1).Column + 1).Insert(Excel.Constants.xlRight)
                        wks.Columns(rng.Cells(c, 1).Column + 2).Insert(Excel.Constants.xlRight)
                        noc = 2
                    End If
                    ' A one-word row fills only the first output column. For "John Paul Smith",
                    ' John and Smith are written and Paul is dropped.
                    If words.Length > 0 Then
                        wks.Cells(rng.Row - 1 + c, rng.Column + 1).value = words(0)
                    End If
                    If words.Length > 1 Then
                        wks.Cells(rng.Row - 1 + c, rng.Column + 2).value = words(words.Length - 1)
                    End If

                End If
                wnd.ProgressBar1.Value += 1
                UpdatePBar()
            Next
            If chkclearcontents.Checked = True Then
                rng.Clear()
            End If
            Array.Clear(words, 0, words.Length)
            Globals.ThisAddIn.Application.Cursor = Excel.XlMousePointer.xlDefault
            Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            Globals.ThisAddIn.Application.ScreenUpdating = True
            wnd.Hide()
            wnd.ProgressBar1.Value = 0
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Draws the completed percentage as text centred on the progress bar's own surface. For 37 of
    ''' 200 rows the value is 18.5, and CInt rounds it to even, giving "18%".
    ''' </summary>
    Private Sub UpdatePBar()
        'get percentage
        Dim strPercentage As String = CInt(wnd.ProgressBar1.Value / wnd.ProgressBar1.Maximum * 100).ToString & "%"
        'create graphics depends on progress bar
        Dim g As Graphics = wnd.ProgressBar1.CreateGraphics
        'get how much space the string will take
        Dim sizeOfText As SizeF = g.MeasureString(strPercentage, wnd.ProgressBar1.Font, wnd.ProgressBar1.Width)
        'position of X,Y will shows the text
        Dim textXPos As Single = wnd.ProgressBar1.Width / 2 - (sizeOfText.Width / 2)
        ' Subtracting half the measured text size from the bar's centre centres the text both
        ' across and down.
        Dim textYPos As Single = wnd.ProgressBar1.Height / 2 - (sizeOfText.Height / 2)
        'shows the text onto the progress bar
        g.DrawString(strPercentage, wnd.ProgressBar1.Font, Brushes.Black, textXPos, textYPos)
        ' A new Graphics object is created on every call, so it is released each time.
        g.Dispose()

    End Sub
End Class
