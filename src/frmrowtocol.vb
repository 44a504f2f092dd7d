' Shows pairs of values in a two-column list view and lets the user save them as a text file or
' print them. Save As and printing format each item the same way: its first two subitems padded to
' 30 and 50 characters. Printing keeps its place in the printline counter across PrintPage calls
' and resets it to zero after the last page.
Imports System.IO


Public Class frmrowtocol

    Private Sub txtrowtocol_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    Private Sub mnuprint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuprint.Click
        ' Print raises PrintPage once per page, starting from whatever item printline holds.
        PrintDocument1.PrinterSettings.Copies = 1
        PrintDocument1.Print()

    End Sub

    Private Sub mnusaveas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnusaveas.Click

        SaveFileDialog1.DefaultExt = ".txt"
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.Filter = "Text Documents|*.txt"

        Dim x As DialogResult
        x = SaveFileDialog1.ShowDialog()
        If x = DialogResult.OK Then

            Dim sw As StreamWriter
            ' False overwrites any existing file instead of appending to it.
            sw = New StreamWriter(SaveFileDialog1.FileName, False)

            Dim itm As ListViewItem
            For Each itm In lvrowtocol.Items
                  sw.WriteLine(String.Format("{0,-30}{1,-50}", itm.SubItems(0).Text, itm.SubItems(1).Text))
            Next
            sw.Close()
            FileClose(1)
        End If


    End Sub

    ''' <summary>
    ''' The next item to print, so that a list longer than a page goes on on the next page.
    ''' </summary>
    Dim printline As Integer

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Each pair is printed as Save As writes it, in a fixed-width font so the columns line up.
        Dim fnt As New Font(FontFamily.GenericMonospace, 10)
        Dim y As Single = e.MarginBounds.Top
        ' A row is drawn only if its full line height still fits above the bottom margin.
        While printline < lvrowtocol.Items.Count AndAlso y + fnt.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
            Dim itm As ListViewItem = lvrowtocol.Items(printline)
            e.Graphics.DrawString(String.Format("{0,-30}{1,-50}", itm.SubItems(0).Text, itm.SubItems(1).Text), fnt, Brushes.Black, e.MarginBounds.Left, y)
            y += fnt.GetHeight(e.Graphics)
            printline += 1
        End While
        ' Another page is requested while items remain, and printline is left where this page
        ' stopped.
        e.HasMorePages = printline < lvrowtocol.Items.Count
        If Not e.HasMorePages Then printline = 0
    End Sub

    Private Sub frmrowtocol_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
    End Sub
End Class
