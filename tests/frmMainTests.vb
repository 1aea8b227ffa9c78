''' <summary>
''' Drives frmMain through its real controls, checking the question label, the answer box and its
''' colour, and the message each button shows, against the answers table. ReadAndClose starts a 100
''' ms timer and then runs an action that blocks. The timer reads and closes whatever form opens
''' meanwhile, so the test can go on. Click wraps this for button presses. Each test shows its own
''' form, except the start test, which runs the program's entry point and lets the timer close the
''' main form.
''' </summary>
Public Class frmMainTests

    ' Each question the form can show, with an answer that it takes.
    ReadOnly answers As New Dictionary(Of String, String) From {
        {"Who was the first President of The United States of America?", "george washington"},
        {"Who founded the University of Pittsburgh?", "hugh henry brackenridge"},
        {"Who won the Super Bowl in 1975?", "pittsburgh steelers"},
        {"What is a number greater than 50?", "51"},
        {"What is (9 - 5) * (2 * (4 - 3)?", "8"}}

    ' Runs act; the first form it opens beside skip is read by read and closed, from a timer while act waits on it.
    Private Function ReadAndClose(ByVal skip As Form, ByVal read As Func(Of Form, String), ByVal act As Action) As String
        ' Stays empty when no other form opens while act runs, because the tick handler then never
        ' reads anything.
        Dim seen As String = ""
        ' A Windows Forms timer ticks only through the message loop, so it fires during the modal
        ' wait inside act, on the same thread.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim opened = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot skip)
                                   If opened Is Nothing Then Return
                                   ' Stopped before reading, so a later tick cannot find and close
                                   ' a second form.
                                   timer.Stop()
                                   seen = read(opened)
                                   opened.Close()
                               End Sub
        timer.Start()
        act()
        timer.Dispose()
        Return seen
    End Function

    ' Clicks a button of the form; a message box it opens is read and closed, with the answer's colour meanwhile.
    Private Function Click(ByVal form As frmMain, ByVal name As String) As String
        ' The colour name is taken while the box is still open, giving for example "Correct!
        ' Green" after a right answer.
        Return ReadAndClose(form, Function(box) box.Text & " " & form.Controls("txtAnswer").ForeColor.Name,
                            Sub() CType(form.Controls(name), Button).PerformClick())
    End Function

    <Fact>
    Public Sub StartOpensTheQuizWithAQuestion()
        ' The entry point's call returns only after the timer closes the main form. The title,
        ' question and answer texts are joined with a bar and split again below.
        Dim shown = ReadAndClose(Nothing, Function(form) form.Text & "|" & form.Controls("lblQuestion").Text & "|" & form.Controls("txtAnswer").Text,
                                 Sub() GetType(frmMain).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}))
        Dim parts = shown.Split("|"c)
        Assert.Equal("Quiz Game!", parts(0))
        Assert.Contains(parts(1), answers.Keys)
        Assert.Equal("", parts(2))
    End Sub

    <Fact>
    Public Sub NewQuestionClearsTheAnswer()
        Using form As New frmMain
            form.Show()
            form.Controls("txtAnswer").Text = "george washington"
            form.Controls("txtAnswer").ForeColor = Color.Red
            Click(form, "btnNew")
            Assert.Contains(form.Controls("lblQuestion").Text, answers.Keys)
            Assert.Equal("", form.Controls("txtAnswer").Text)
            Assert.Equal(Color.Black, form.Controls("txtAnswer").ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub SubmitTellsAndColoursThenMovesOn()
        Using form As New frmMain
            form.Show()
            form.Controls("txtAnswer").Text = answers(form.Controls("lblQuestion").Text)
            Assert.Equal("Correct! Green", Click(form, "btnAnswer"))
            Assert.Equal("", form.Controls("txtAnswer").Text)
            Assert.Equal(Color.Black, form.Controls("txtAnswer").ForeColor)
            form.Controls("txtAnswer").Text = "wrong"
            Assert.Equal("Incorrect... Red", Click(form, "btnAnswer"))
        End Using
    End Sub

    <Fact>
    Public Sub AnswerRulesFollowTheShownQuestion()
        Using form As New frmMain
            form.Show()
            For Each question In answers.Keys
                ' Presses New up to 500 times until the wanted question is shown. The assert after
                ' the loop fails if it never came.
                For tries = 1 To 500
                    If form.Controls("lblQuestion").Text = question Then Exit For
                    Click(form, "btnNew")
                Next
                Assert.Equal(question, form.Controls("lblQuestion").Text)
                Assert.False(form.IsAnswerCorrect(""))
                If question = "What is a number greater than 50?" Then
                    Assert.False(form.IsAnswerCorrect("50"))
                    ' A decimal padded with spaces is accepted, while 50 itself and non-numeric
                    ' text are refused.
                    Assert.True(form.IsAnswerCorrect(" 50.5 "))
                    Assert.False(form.IsAnswerCorrect("Varies"))
                Else
                    ' Padding and upper case must still match, for example "  GEORGE WASHINGTON ".
                    Assert.True(form.IsAnswerCorrect("  " & answers(question).ToUpper & " "))
                    Assert.False(form.IsAnswerCorrect(answers(question) & "x"))
                End If
            Next
        End Using
    End Sub

End Class
