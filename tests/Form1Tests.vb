''' <summary>
''' Clicks Form1's buttons and answers each box that opens by clicking one of its buttons, as a user would.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Line break used to build the expected multi-line texts.
    ''' </summary>
    Private Shared ReadOnly NL As String = System.Environment.NewLine

    ''' <summary>
    ''' Runs show and answers the boxes it opens in turn, each with the caption of a button to click:
    ''' "+" before it ticks or unticks the checkbox first, and "Enter" clicks the button that Enter presses.
    ''' look sees each box before it is answered. Returns the text of each box.
    ''' </summary>
    Private Shared Function Answer(show As Action, answers As String(), Optional look As Action(Of Form) = Nothing) As List(Of String)
        ' One entry per answered box; its count is also the index of the next answer to use.
        Dim texts As New List(Of String)
        ' The timer's Tick runs on the UI thread, so it keeps firing inside the modal loop that
        ' ShowDialog runs while show is blocked.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ' Boxes open one after another, so the newest visible form other than Form1 is
                    ' the box currently on top.
                    Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso TypeOf f IsNot Form1)
                    ' A tick does nothing when no box is open yet, when the box is already
                    ' answered and closing, or when every answer has been used.
                    If box Is Nothing OrElse box.DialogResult <> DialogResult.None OrElse texts.Count = answers.Length Then Return
                    Dim caption As String = answers(texts.Count)
                    ' The panel holds the box's text, so it is recorded before the box is
                    ' answered.
                    texts.Add(box.Controls.OfType(Of Panel)().Single().Text)
                    If look IsNot Nothing Then look(box)
                    Dim check As CheckBox = box.Controls.OfType(Of CheckBox)().SingleOrDefault()
                    ' A leading + flips the checkbox before the click, so "+OK" clicks OK with the
                    ' checkbox toggled.
                    If caption.StartsWith("+") Then check.Checked = Not check.Checked
                    If caption = "Enter" Then
                        box.AcceptButton.PerformClick()
                    Else
                        ' The + is trimmed off so the caption matches the button's text.
                        box.Controls.OfType(Of Button)().Single(Function(b) b.Text = caption.TrimStart("+"c)).PerformClick()
                    End If
                End Sub
            timer.Start()
            ' show returns only after the boxes it opened have closed, because each one runs
            ' modal.
            show()
        End Using
        Return texts
    End Function

    Private Shared Function Click(n As Integer, answers As String(), Optional look As Action(Of Form) = Nothing) As List(Of String)
        Using main As New Form1
            main.Show()
            ' Form1's buttons are found by name, so n picks Button1 to Button8; index 1 of the
            ' result is the second box, the echo of the first answer.
            Return Answer(Sub() DirectCast(main.Controls("Button" & n), Button).PerformClick(), answers, look)
        End Using
    End Function

    <Fact>
    Public Sub Button1_YesNoCancelEchoesTheAnswer()
        Assert.Equal("result = NO", Click(1, {"No", "OK"})(1))
    End Sub

    <Fact>
    Public Sub Button2_ShowsTwoLinesWithOK()
        Assert.Equal({"writing test 1" & NL & "writing test 2"}, Click(2, {"OK"}))
    End Sub

    <Fact>
    Public Sub Button3_RetryCancelEchoesTheAnswer()
        Assert.Equal("result = RETRY", Click(3, {"Retry", "OK"})(1))
    End Sub

    <Fact>
    Public Sub Button4_EchoesResultAndCheckboxState()
        Assert.Equal("OK  True", Click(4, {"+OK", "OK"})(1))
    End Sub

    <Fact>
    Public Sub Button5_ShowsOneCustomButtonThenTheEcho()
        Assert.Equal({"Test custom Button", "you've tried custom button"}, Click(5, {"Click Me", "OK"}))
    End Sub

    <Fact>
    Public Sub Button6_ShowsTheTextInTheFontAndEchoesTheAnswer()
        Dim fonts As New List(Of Font), images As New List(Of Image)
        Dim look As Action(Of Form) =
            Sub(box)
                fonts.Add(box.Controls.OfType(Of Panel)().Single().Font)
                images.AddRange(box.Controls.OfType(Of PictureBox)().Select(Function(p) p.Image))
            End Sub
        Assert.Equal("result= Click on  ''No''  button", Click(6, {"No", "OK"}, look)(1))
        ' The first box uses the font that was passed, 16 points; the echo box shows the default
        ' 8.25.
        Assert.Equal({16.0F, 8.25F}, fonts.Select(Function(f) f.Size))
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, fonts(0).Style)
        ' The font and the icon are released once the box is closed.
        Assert.Throws(Of ArgumentException)(Function() fonts(0).GetHeight())
        ' Single also shows that only one of the two boxes had an icon.
        Assert.Throws(Of ArgumentException)(Function() images.Single().Width)
    End Sub

    <Fact>
    Public Sub Button7_EchoesTheNumberOfTheCustomButtonAndTheCheckbox()
        Assert.Equal("you clicked the number 2 button " & NL & "checkbox state = True", Click(7, {"+Click 2", "OK"})(1))
    End Sub

    <Fact>
    Public Sub Button8_EchoesTheNumberOfTheCustomButton()
        Dim fonts As New List(Of Font)
        Assert.Equal("result= Click Button 3", Click(8, {"Click 3", "OK"}, Sub(box) fonts.Add(box.Controls.OfType(Of Panel)().Single().Font))(1))
        Assert.Throws(Of ArgumentException)(Function() fonts(0).GetHeight()) ' released once the box is closed
    End Sub

    <Fact>
    Public Sub EnterAndFocusGoToTheDefaultButtonOrElseTheFirst()
        Dim focused As New List(Of String)
        ' Records which button holds the focus when each box appears, before Enter presses its
        ' accept button.
        Dim look As Action(Of Form) = Sub(box) focused.Add(box.ActiveControl.Text)
        Assert.Equal("result= Click Button 3", Click(8, {"Enter", "Enter"}, look)(1))
        Assert.Equal("you clicked the number 2 button " & NL & "checkbox state = False", Click(7, {"Enter", "Enter"}, look)(1))
        Assert.Equal("result = RETRY", Click(3, {"Enter", "Enter"}, look)(1))
        ' Each echo box has only OK, so OK follows each focused default.
        Assert.Equal({"Click 3", "OK", "Click 2", "OK", "Retry", "OK"}, focused)
    End Sub

    <Fact>
    Public Sub CheckboxComesInAsTheVariableAndGoesBackWithItsState()
        Assert.Equal("OK  False", Click(4, {"OK", "OK"})(1))
        For Each answers As String() In {New String() {"OK"}, New String() {"+OK"}}
            ' state starts True; "OK" leaves it True and "+OK" flips it to False, which the assert
            ' checks as answers(0) = "OK".
            Dim state As Boolean = True
            Answer(Sub() myMsgBox.Show("text", "title", myMsgBox.Buttons.OK, myMsgBox.Icon.Information, "check", state), answers)
            Assert.Equal(answers(0) = "OK", state)
        Next
    End Sub

    <Fact>
    Public Sub CustomButtonsReturnTheirNumbers()
        Assert.Equal("you clicked the number 1 button " & NL & "checkbox state = False", Click(7, {"Click 1", "OK"})(1))
        Assert.Equal("you clicked the number 3 button " & NL & "checkbox state = False", Click(7, {"Click 3", "OK"})(1))
        Assert.Equal("result = Click Button 2", Click(8, {"Click 2", "OK"})(1))
    End Sub

    <Fact>
    Public Sub LongLineBoxStaysOnTheScreenAndScrolls()
        Dim onScreen As Boolean, scrolls As Boolean
        Dim texts As List(Of String) = Click(1, {"Cancel", "OK"},
            Sub(box)
                ' Only the long box is measured; the echo box has another title.
                If box.Text <> "myMsgBox Title Test" Then Return
                Dim page As Panel = box.Controls.OfType(Of Panel)().Single()
                onScreen = Screen.FromControl(box).WorkingArea.Contains(box.Bounds) AndAlso
                           box.Controls.OfType(Of Button)().All(Function(b) box.ClientRectangle.Contains(b.Bounds))
                ' Scrolling means the horizontal bar is visible and the scrollable area is at
                ' least as wide as the measured text.
                scrolls = page.HorizontalScroll.Visible AndAlso page.DisplayRectangle.Width >= TextRenderer.MeasureText(page.Text, page.Font).Width
            End Sub)
        Assert.True(onScreen)
        Assert.True(scrolls)
        ' The first box's text holds a run of 10000 A characters.
        Assert.Contains(StrDup(10000, "A"), texts(0))
        Assert.Equal("result= CANCEL", texts(1))
    End Sub

End Class
