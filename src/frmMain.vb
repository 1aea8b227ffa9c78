''' <summary>
''' A quiz form: loading fills parallel question and answer arrays, then clicks btnNew, which stores
''' a random index in questionNumber and shows that question. btnAnswer grades the typed text
''' through IsAnswerCorrect, colors it green or red, then clicks btnNew again. questionNumber ties
''' the displayed question to how it is graded.
''' </summary>
Public Class frmMain
    Dim questionNumber As Integer = 0
    Dim questions(4) As String
    Dim answers(4) As String

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set the questions and answers
        Randomize()

        questions(0) = "Who was the first President of The United States of America?"
        questions(1) = "Who founded the University of Pittsburgh?"
        questions(2) = "Who won the Super Bowl in 1975?"
        questions(3) = "What is a number greater than 50?"
        questions(4) = "What is (9 - 5) * (2 * (4 - 3)?"

        answers(0) = "george washington"
        answers(1) = "hugh henry brackenridge"
        answers(2) = "pittsburgh steelers"
        answers(3) = "Varies"
        answers(4) = "8"

        ' Generate the first question
        btnNew.PerformClick()

    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

        ' Generate new question
        ' Rnd is below 1, so this yields 0 to 4; Rnd 0.99 gives Int(4.95) = 4.
        questionNumber = Int(5 * Rnd())

        lblQuestion.Text = questions(questionNumber)
        ' Undoes the red or green left by the previous grading.
        txtAnswer.ForeColor = Color.Black
        txtAnswer.Text = ""

    End Sub

    Private Sub btnAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnswer.Click

        If IsAnswerCorrect(txtAnswer.Text) Then
            txtAnswer.ForeColor = Color.Green
            MessageBox.Show("Congratulations, You Are Correct!", "Correct!")
        Else
            txtAnswer.ForeColor = Color.Red
            MessageBox.Show("Sorry, You Are Incorrect...", "Incorrect...")
        End If

        ' Runs after the message box closes, so every attempt, right or wrong, moves on to a new
        ' random question.
        btnNew.PerformClick()

    End Sub

    Function IsAnswerCorrect(ByVal inAnswer As String) As Boolean

        ' Trimming and lowercasing lets " George Washington " match the lowercase stored answer.
        inAnswer = inAnswer.Trim.ToLower

        ' Index 3 has no fixed answer and is graded numerically instead, so "50.5" passes and "50"
        ' fails.
        If questionNumber < 3 Or questionNumber = 4 Then
            Return inAnswer = answers(questionNumber)
        ElseIf IsNumeric(inAnswer) Then
            Return CDbl(inAnswer) > 50
        Else
            Return False
        End If

    End Function

End Class
