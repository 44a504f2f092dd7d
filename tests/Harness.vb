''' <summary>
''' Starts the add-in once, as the host does, and plays the user: makes workbooks, clicks the ribbon's
''' controls and answers the dialogs they open. A Windows Forms timer started before the click runs
''' inside the dialog's modal loop and hands each new dialog its answer.
''' </summary>
Public Module Harness
    Private started As FirstExcelAddIn.ThisAddIn
    Private host As Excel.Application

    Public ReadOnly Property App As Excel.Application
        Get
            If started Is Nothing Then
                host = New Excel.Application()
                started = New FirstExcelAddIn.ThisAddIn()
                started.Start(host)
            End If
            Return host
        End Get
    End Property

    ''' <summary>Quits and starts Excel again: a new application and a new start of the add-in.</summary>
    Public Sub Restart(ParamArray answers As Action(Of Form)())
        Answering(Sub()
                      started = Nothing
                      Dim a = App
                  End Sub, answers)
    End Sub

    Public ReadOnly Property AddIn As FirstExcelAddIn.ThisAddIn
        Get
            Dim a = App
            Return started
        End Get
    End Property

    Public ReadOnly Property Ribbon As FirstExcelAddIn.Ribbon1
        Get
            Return CType(AddIn.Ribbons(0), FirstExcelAddIn.Ribbon1)
        End Get
    End Property

    ''' <summary>A new active workbook whose first sheet holds these rows from A1 (Nothing leaves a cell empty).</summary>
    Public Function Book(ParamArray rows As Object()()) As Excel.Worksheet
        Dim ws As Excel.Worksheet = App.Workbooks.Add().Worksheets(1)
        For r = 0 To rows.Length - 1
            For c = 0 To rows(r).Length - 1
                If rows(r)(c) IsNot Nothing Then ws.Cells(r + 1, c + 1).Value = rows(r)(c)
            Next
        Next
        Return ws
    End Function

    ''' <summary>The sheet's used range row by row, as the cells show it, "|" between cells.</summary>
    Public Function Shown(ws As Excel.Worksheet) As String()
        Dim used = ws.UsedRange
        Return Enumerable.Range(used.Row, used.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(used.Column, used.Columns.Count).Select(Function(c) CStr(ws.Cells(r, c).Text)))).ToArray()
    End Function

    Public Function Control(name As String) As RibbonControl
        Dim all = Ribbon.Tabs.SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Items).ToList()
        all.AddRange(all.OfType(Of RibbonMenu)().SelectMany(Function(m) m.Items).ToList())
        Return all.First(Function(c) c.Name = name)
    End Function

    ''' <summary>Picks a ribbon control; each dialog that opens gets the next answer, and all of them must open.</summary>
    Public Sub Click(name As String, ParamArray answers As Action(Of Form)())
        Dim button = CType(Control(name), RibbonButton)
        Assert.True(button.Enabled, name & " is greyed")
        Answering(Sub() button.PerformClick(), answers)
    End Sub

    Public Sub Answering(act As Action, ParamArray answers As Action(Of Form)())
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim busy As New HashSet(Of Form)
        Dim idleSince As New Dictionary(Of Form, Date)
        Dim failures As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
                                   If f Is Nothing OrElse busy.Contains(f) Then Return
                                   If pending.Count = 0 Then
                                       ' A dialog nobody answers is closed, so that a wrong turn fails instead of hanging.
                                       If Not idleSince.ContainsKey(f) Then idleSince(f) = Date.Now
                                       If Date.Now - idleSince(f) > TimeSpan.FromSeconds(5) Then
                                           failures.Add("unanswered dialog: " & f.Text & " " & Message(f))
                                           f.Close()
                                       End If
                                       Return
                                   End If
                                   busy.Add(f)
                                   Dim answer = pending.Dequeue()
                                   f.BeginInvoke(Sub()
                                                     Try
                                                         answer(f)
                                                     Catch ex As Exception
                                                         failures.Add(ex.Message)
                                                         f.Close()
                                                     Finally
                                                         busy.Remove(f)
                                                     End Try
                                                 End Sub)
                               End Sub
        ' An error while a window draws itself or handles an event fails the test instead of stopping the run.
        Dim crashed As Threading.ThreadExceptionEventHandler = Sub(s, e) failures.Add(e.Exception.Message)
        AddHandler Application.ThreadException, crashed
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
            RemoveHandler Application.ThreadException, crashed
        End Try
        Assert.Empty(failures)
        Assert.True(pending.Count = 0, pending.Count & " dialog(s) never opened")
    End Sub

    ''' <summary>The message of a MsgBox, which draws it rather than holding it in a control.</summary>
    Public Function Message(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, "", CStr(field.GetValue(f)))
    End Function

    Public Function Find(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Clicks the button showing this text.</summary>
    Public Function Press(text As String) As Action(Of Form)
        Return Sub(f) AllControls(f).OfType(Of Button)().First(Function(b) b.Text = text AndAlso b.Visible).PerformClick()
    End Function

    ''' <summary>Answers a MsgBox with OK after checking its title (unless Nothing); the message is kept in Said.</summary>
    Public Function Ok(title As String) As Action(Of Form)
        Return Sub(f)
                   Said.Add(Message(f))
                   If title IsNot Nothing Then Assert.Equal(title, f.Text)
                   Press("OK")(f)
               End Sub
    End Function

    Public ReadOnly Said As New List(Of String)

    ''' <summary>Types into an InputBox and presses OK, or Cancel when text is Nothing.</summary>
    Public Function Typed(text As String) As Action(Of Form)
        Return Sub(f)
                   If text Is Nothing Then Press("Cancel")(f) : Return
                   AllControls(f).OfType(Of TextBox)().First().Text = text
                   Press("OK")(f)
               End Sub
    End Function

    ''' <summary>Excel as a job must leave it, even after a failure: automatic calculation, screen updating, the
    ''' default cursor and no progress window.</summary>
    Public Sub AssertExcelGivenBack()
        Assert.Equal(Excel.XlCalculation.xlCalculationAutomatic, App.Calculation)
        Assert.True(App.ScreenUpdating)
        Assert.Equal(Excel.XlMousePointer.xlDefault, App.Cursor)
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Name = "frmprograsbar" AndAlso f.Visible)
    End Sub

    Public Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Module
