''' <summary>
''' Demonstration form whose button handlers each call the myMsgBox.Show overloads with a different
''' mix of text, title, button set, icon, font, custom captions, default button and checkbox
''' caption. Most handlers then report the returned DialogResult through a second, simpler Show
''' call. The handlers share no state, so they can be clicked in any order. Fonts are created per
''' click and disposed once Show has returned.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim myText As String
        ' Builds a multi-line message with one 10,000-character line of A's from StrDup, to test
        ' how the box handles very long text.
        myText = "writing test 1" & System.Environment.NewLine & "writing test 2" & System.Environment.NewLine _
                & "writing test 3" & System.Environment.NewLine & "writing test 4" & System.Environment.NewLine _
                & "writing test 5" & System.Environment.NewLine & "writing test 5" & System.Environment.NewLine _
                & StrDup(10000, "A") & System.Environment.NewLine & "End writing test."
        ' Only Yes, No and Cancel get a follow-up message; any other result shows nothing.
        Select Case myMsgBox.Show(myText, "myMsgBox Title Test", myMsgBox.Buttons.YesNoCancel, myMsgBox.Icon.Question)
            Case Windows.Forms.DialogResult.Yes
                myMsgBox.Show("result = YES")
            Case Windows.Forms.DialogResult.No
                myMsgBox.Show("result = NO")
            Case Windows.Forms.DialogResult.Cancel
                myMsgBox.Show("result= CANCEL")
        End Select
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        myMsgBox.Show("writing test 1" & System.Environment.NewLine & "writing test 2", "Title", myMsgBox.Buttons.OK, myMsgBox.Icon.Information)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim result As Windows.Forms.DialogResult
        ' The two separate If tests below mean a result other than Retry or Cancel produces no
        ' second message.
        result = myMsgBox.Show("writing test 1", "Title Test", myMsgBox.Buttons.RetryCancel, myMsgBox.Icon.Error)

        If result = Windows.Forms.DialogResult.Retry Then
            myMsgBox.Show("result = RETRY")
        End If

        If result = Windows.Forms.DialogResult.Cancel Then
            myMsgBox.Show("result = CANCEL")
        End If
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim mystate As Boolean = False
        ' The inner Show runs first, so mystate.ToString, evaluated after it, shows the checkbox
        ' value as it stands once that dialog has returned, for example "OK  True".
        myMsgBox.Show(myMsgBox.Show("writing test 1", "Test", myMsgBox.Buttons.OK, myMsgBox.Icon.Information, "do not ask me again", mystate).ToString & "  " & mystate.ToString, "Result", myMsgBox.Icon.Confirm)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' The returned result is ignored; the second message appears whichever way the first box
        ' closes.
        myMsgBox.Show("Test custom Button", "my Title", myMsgBox.CustomButtons.Button1, "Click Me")
        myMsgBox.Show("you've tried custom button", "", myMsgBox.Icon.Confirm)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim myFont As New Drawing.Font("Times New Roman", 16, FontStyle.Bold Or FontStyle.Italic)
        Dim result As Windows.Forms.DialogResult
        result = myMsgBox.Show("Test Yes No button with Times New Roman bold.", myFont, "Font test", myMsgBox.Buttons.YesNo, myMsgBox.DefaultButton.Button1, myMsgBox.Icon.Exclamation)
        ' The font is disposed only after Show returns, and the follow-up call passes no font.
        myFont.Dispose()
        myMsgBox.Show("result= Click on  ''" & result.ToString & "''  button")
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim mystate As Boolean = False
        Dim result As Windows.Forms.DialogResult
        result = myMsgBox.Show("Test 3 custom button with checkbox.", "try me !", myMsgBox.CustomButtons.Button3, "Click 1", "Click 2", "Click 3", myMsgBox.DefaultButton.Button2, myMsgBox.Icon.Question2, "Non chiedere più", mystate)
        ' CShort turns the result into the custom button's number, for example 2 for "Click 2".
        myMsgBox.Show("you clicked the number " & CShort(result) & " button " & System.Environment.NewLine & "checkbox state = " & mystate.ToString)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim myFont As New Drawing.Font("Times New Roman", 12, FontStyle.Bold Or FontStyle.Underline)
        Dim result As Windows.Forms.DialogResult
        result = myMsgBox.Show("Test 3 custom button with Times New Roman bold underline.", myFont, "try me !", myMsgBox.CustomButtons.Button3, "Click 1", "Click 2", "Click 3", myMsgBox.DefaultButton.Button3, myMsgBox.Icon.Question2)
        myFont.Dispose()

        Select Case CShort(result)
            Case 1
                myMsgBox.Show("result = Click Button 1")
            Case 2
                myMsgBox.Show("result = Click Button 2")
            Case 3
                ' CStr on the enum yields its numeric value, so this prints "3"; results outside 1
                ' to 3 show no message.
                myMsgBox.Show("result= Click Button " & CStr(result))
        End Select
    End Sub

End Class
