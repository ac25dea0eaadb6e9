''' <summary>
''' Exercises MessageBox2, whose dialogs clsAnswerer answers from a timer. Each theory case covers
''' one button set: it checks the visible captions joined by "/", the message text, and the result
''' of clicking the named button. The facts check three more behaviours: Enter picks the default
''' button, Escape picks Cancel, and DialogShowTm closes itself with the default button.
''' </summary>
Public Class MessageBoxTests

    <Theory>
    <InlineData(MessageBoxButtons.OK, "OK", "OK", DialogResult.OK)>
    <InlineData(MessageBoxButtons.OKCancel, "OK/キャンセル", "キャンセル", DialogResult.Cancel)>
    <InlineData(MessageBoxButtons.AbortRetryIgnore, "中止/再試行/無視", "無視", DialogResult.Ignore)>
    <InlineData(MessageBoxButtons.YesNoCancel, "はい/いいえ/キャンセル", "いいえ", DialogResult.No)>
    <InlineData(MessageBoxButtons.YesNo, "はい/いいえ", "はい", DialogResult.Yes)>
    <InlineData(MessageBoxButtons.RetryCancel, "再試行/キャンセル", "再試行", DialogResult.Retry)>
    Public Sub EachButtonSetShowsItsCaptionsAndReturnsTheClickedAnswer(intButtons As MessageBoxButtons, strCaptions As String, strClick As String, intExpected As DialogResult)
        Using objAnswer As New clsAnswerer(strClick)
            Assert.Equal(intExpected, MessageBox2.DialogShow("メッセージ", "タイトル", intButtons, MessageBoxIcon.Question))
            Assert.Equal({strCaptions}, objAnswer.Captions)
            Assert.Equal({"メッセージ"}, objAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub EnterAnswersWithTheDefaultButton()
        Using objAnswer As New clsAnswerer("{ENTER}")
            ' Button2 is the default here, so Enter gives No rather than Yes.
            Assert.Equal(DialogResult.No, MessageBox2.DialogShow("確認", "", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2))
        End Using
    End Sub

    <Fact>
    Public Sub EscapeAnswersWithTheCancelButton()
        Using objAnswer As New clsAnswerer("{ESC}")
            Assert.Equal(DialogResult.Cancel, MessageBox2.DialogShow("確認", "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.None, MessageBoxDefaultButton.Button1))
        End Using
    End Sub

    <Fact>
    Public Sub DialogShowTmClosesByItselfWithTheDefaultButton()
        Using objAnswer As New clsAnswerer("")
            Dim datStart As Date = Now
            Assert.Equal(DialogResult.No, MessageBox2.DialogShowTm(Nothing, "処理が終了しました。", 1, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2))
            ' An empty answer makes the answerer leave the dialog alone, so it closes only through
            ' DialogShowTm's own timeout; the elapsed time therefore cannot be much under one
            ' second.
            Assert.InRange((Now - datStart).TotalSeconds, 0.9, 10)
        End Using
    End Sub

End Class
