''' <summary>
''' A message box built in code: standard or numbered custom buttons, an icon, a font for the text
''' and a checkbox. Every Show overload hands on to ShowBox.
''' </summary>
Public Class myMsgBox

    Public Enum Buttons
        OK
        YesNo
        YesNoCancel
        RetryCancel
    End Enum

    Public Enum Icon
        Information
        Question
        Question2
        Exclamation
        [Error]
        Confirm
    End Enum

    ''' <summary>The number of custom buttons shown.</summary>
    Public Enum CustomButtons
        ''' <summary>
        ''' Button1 = 1 and Button3 = 3 are the counts that Take uses in the custom-button
        ''' overloads, so Button1 keeps only button1Text and Button3 keeps all three captions.
        ''' </summary>
        Button1 = 1
        Button3 = 3
    End Enum

    ''' <summary>
    ''' ShowBox uses the value, 0 to 2, as the index into the row of buttons, so it must point at a
    ''' button the box actually has.
    ''' </summary>
    Public Enum DefaultButton
        Button1
        Button2
        Button3
    End Enum

    ''' <summary>
    ''' Shows no icon, an empty title and one OK button; since the call is not numbered, the OK
    ''' caption parses to DialogResult.OK.
    ''' </summary>
    Public Shared Function Show(text As String) As DialogResult
        Return ShowBox(text, Nothing, "", {"OK"}, False, DefaultButton.Button1, Nothing, Nothing, False)
    End Function

    Public Shared Function Show(text As String, title As String, symbol As Icon) As DialogResult
        Return Show(text, title, Buttons.OK, symbol)
    End Function

    Public Shared Function Show(text As String, title As String, buttonSet As Buttons, symbol As Icon) As DialogResult
        Return Show(text, Nothing, title, buttonSet, DefaultButton.Button1, symbol)
    End Function

    ''' <summary>
    ''' checked goes in as the checkbox's starting state and comes back holding its state when the
    ''' box closes.
    ''' </summary>
    Public Shared Function Show(text As String, title As String, buttonSet As Buttons, symbol As Icon, checkText As String, ByRef checked As Boolean) As DialogResult
        Return ShowBox(text, Nothing, title, Captions(buttonSet), False, DefaultButton.Button1, IconImage(symbol), checkText, checked)
    End Function

    Public Shared Function Show(text As String, textFont As Font, title As String, buttonSet As Buttons, focused As DefaultButton, symbol As Icon) As DialogResult
        Return ShowBox(text, textFont, title, Captions(buttonSet), False, focused, IconImage(symbol), Nothing, False)
    End Function

    Public Shared Function Show(text As String, title As String, count As CustomButtons, button1Text As String) As DialogResult
        Return ShowBox(text, Nothing, title, {button1Text}, True, DefaultButton.Button1, Nothing, Nothing, False)
    End Function

    Public Shared Function Show(text As String, title As String, count As CustomButtons, button1Text As String, button2Text As String, button3Text As String,
                                focused As DefaultButton, symbol As Icon, checkText As String, ByRef checked As Boolean) As DialogResult
        ' Take(count) drops the trailing captions when count is Button1, so button2Text and
        ' button3Text are then never shown.
        Return ShowBox(text, Nothing, title, {button1Text, button2Text, button3Text}.Take(count).ToArray, True, focused, IconImage(symbol), checkText, checked)
    End Function

    Public Shared Function Show(text As String, textFont As Font, title As String, count As CustomButtons, button1Text As String, button2Text As String, button3Text As String,
                                focused As DefaultButton, symbol As Icon) As DialogResult
        Return ShowBox(text, textFont, title, {button1Text, button2Text, button3Text}.Take(count).ToArray, True, focused, IconImage(symbol), Nothing, False)
    End Function

    ''' <summary>
    ''' Each caption is spelled as a DialogResult member because ShowBox parses the caption back
    ''' into the result for standard buttons; Buttons.OK and any other value fall to the single OK.
    ''' </summary>
    Private Shared Function Captions(buttonSet As Buttons) As String()
        Select Case buttonSet
            Case Buttons.YesNo : Return {"Yes", "No"}
            Case Buttons.YesNoCancel : Return {"Yes", "No", "Cancel"}
            Case Buttons.RetryCancel : Return {"Retry", "Cancel"}
            Case Else : Return {"OK"}
        End Select
    End Function

    ''' <summary>
    ''' A new bitmap comes back on each call, and ShowBox disposes it once the box has closed.
    ''' </summary>
    Private Shared Function IconImage(symbol As Icon) As Image
        Select Case symbol
            Case Icon.Information : Return SystemIcons.Information.ToBitmap
            Case Icon.Question : Return SystemIcons.Question.ToBitmap
            Case Icon.Exclamation : Return SystemIcons.Exclamation.ToBitmap
            Case Icon.Error : Return SystemIcons.Error.ToBitmap
            Case Else
                ' Blank placeholder of icon size: the art for Confirm and Question2 is not in the files.
                Return New Bitmap(32, 32)
        End Select
    End Function

    ''' <summary>
    ''' Shows the box modal. A standard button returns the DialogResult its caption names, a numbered
    ''' one its number, 1 to 3. The box fits its text up to the screen's working area; beyond that the
    ''' text scrolls. checked takes the checkbox's state, when the box has one.
    ''' </summary>
    Private Shared Function ShowBox(text As String, textFont As Font, title As String, captions() As String, numbered As Boolean,
                                    focused As DefaultButton, image As Image, checkText As String, ByRef checked As Boolean) As DialogResult
        ' margin spaces the edges, the icon and the rows; buttonHeight is the height of every
        ' button; gap separates neighbouring buttons in the row.
        Const margin As Integer = 12, buttonHeight As Integer = 23, gap As Integer = 6
        Using box As New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False,
                                    .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen}
            Dim left As Integer = margin
            If image IsNot Nothing Then
                box.Controls.Add(New PictureBox With {.Image = image, .Bounds = New Rectangle(margin, margin, 32, 32)})
                ' The text starts to the right of the icon, so left becomes 12 + 32 + 12 = 56.
                left += 32 + margin
            End If

            ' The panel paints its text itself and scrolls where the text outgrows the screen's working area.
            Dim page As New Panel With {.Text = text, .AutoScroll = True, .Location = New Point(left, margin)}
            If textFont IsNot Nothing Then page.Font = textFont
            ' Drawing at AutoScrollPosition, which is zero or negative, shifts the text with the
            ' scrollbars, and AutoScrollMinSize below gives the bars a range equal to the measured
            ' text.
            AddHandler page.Paint, Sub(sender, e) TextRenderer.DrawText(e.Graphics, page.Text, page.Font, page.AutoScrollPosition, page.ForeColor)
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            ' Outer size minus client size is the border and title bar, read before ClientSize is
            ' set so that room can be worked out in client terms.
            Dim chrome As Size = box.Size - box.ClientSize
            ' The height loses three margins (top, above the buttons, bottom) and the button row;
            ' a working area 1040 high with 39 of chrome leaves 1040 - 39 - 36 - 23 = 942 pixels
            ' for text.
            Dim room As New Size(area.Width - chrome.Width - left - margin, area.Height - chrome.Height - 3 * margin - buttonHeight)
            Dim needed As Size = TextRenderer.MeasureText(text, page.Font)
            page.AutoScrollMinSize = needed
            ' When the text overflows either way, scrollbars will appear, so their thickness is
            ' added; the dimension that still fits grows enough that a bar does not cover its
            ' text, and the Min below clamps the one that overflows.
            If needed.Width > room.Width OrElse needed.Height > room.Height Then
                needed += New Size(SystemInformation.VerticalScrollBarWidth, SystemInformation.HorizontalScrollBarHeight)
            End If
            page.Size = New Size(Math.Min(needed.Width, room.Width), Math.Min(needed.Height, room.Height))
            box.Controls.Add(page)

            ' Buttons sit below both the text and the 32-pixel icon: a one-line text whose page
            ' ends at 25 gives Max(25, 44) + 12 = 56.
            Dim row As Integer = Math.Max(page.Bottom, margin + 32) + margin
            ' The checkbox is built even when none is shown, so reading check.Checked after the
            ' dialog hands back the caller's own value unchanged when checkText is Nothing.
            Dim check As New CheckBox With {.Text = checkText, .Checked = checked, .AutoSize = True, .Location = New Point(margin, row + 4)}
            Dim rowLeft As Integer = margin
            If checkText IsNot Nothing Then
                box.Controls.Add(check)
                ' The button row starts to the right of the checkbox, which can widen the box.
                rowLeft += check.PreferredSize.Width + margin
            End If

            Dim choices As New List(Of Button)
            For i As Integer = 0 To captions.Length - 1
                ' Each button is at least 75 wide, otherwise its caption width plus 16; numbered
                ' buttons return i + 1 cast to DialogResult, the others parse their caption, so
                ' "Yes" gives DialogResult.Yes.
                choices.Add(New Button With {.Text = captions(i), .Size = New Size(Math.Max(75, TextRenderer.MeasureText(captions(i), box.Font).Width + 16), buttonHeight),
                                             .DialogResult = If(numbered, CType(i + 1, DialogResult), [Enum].Parse(GetType(DialogResult), captions(i)))})
            Next
            ' Gaps fall only between buttons, so two 75-wide buttons give 81 + 81 - 6 = 156; every
            ' overload passes at least one caption, so the row is never empty.
            Dim rowWidth As Integer = choices.Sum(Function(b) b.Width + gap) - gap
            box.ClientSize = New Size(Math.Max(page.Right, rowLeft + rowWidth) + margin, row + buttonHeight + margin)
            ' Buttons are right-aligned: the row starts rowWidth plus one margin in from the right
            ' edge of the client area.
            Dim x As Integer = box.ClientSize.Width - margin - rowWidth
            For Each choice As Button In choices
                choice.Location = New Point(x, row)
                x += choice.Width + gap
            Next
            box.Controls.AddRange(choices.ToArray)
            ' The same button is pressed by Enter and holds the first focus.
            box.AcceptButton = choices(focused)
            box.ActiveControl = choices(focused)

            ' ShowDialog blocks until a button closes the box, and that button's DialogResult
            ' becomes the result.
            Dim result As DialogResult = box.ShowDialog()
            checked = check.Checked
            ' Only the icon is disposed here; the form and its controls are disposed by the Using
            ' block.
            If image IsNot Nothing Then image.Dispose()
            Return result
        End Using
    End Function

End Class
