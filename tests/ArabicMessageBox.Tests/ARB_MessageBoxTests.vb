''' <summary>
''' Drives the modal ARB_MessageBox from outside its message loop: Press hooks VisibleChanged,
''' clicks a named button once the dialog is up, and records which button panels are showing. One
''' form instance serves every call, so tests also check that an image or width from one message
''' does not carry into the next. Coverage spans text and title, system icons versus bitmaps, the
''' panel and result for each button set under both overloads, and form width.
''' </summary>
Public Class ARB_MessageBoxTests
    Private ReadOnly Box As New ARB_MessageBox
    Private ShownPanels As String

    ' The dialog is modal: each time it is shown, a posted call notes which button panels are on
    ' screen and presses the button. A press that sets no result closes the form and gives None.
    Private Function Press(button As String, show As Func(Of DialogResult)) As DialogResult
        Dim pressed = DialogResult.None
        Dim onShown As EventHandler =
            Sub()
                ' VisibleChanged also fires when the dialog hides, so only the showing event acts;
                ' BeginInvoke defers the work until the modal loop started by show() processes it.
                If Box.Visible Then Box.BeginInvoke(
                    Sub()
                        ' Only panels that are visible and lie wholly inside the client area
                        ' count, so one pushed off-screen is not reported; the cases below expect
                        ' exactly one name.
                        ShownPanels = String.Join(",", From p In Box.Controls.OfType(Of TableLayoutPanel)()
                                                       Where p.Visible AndAlso Box.ClientRectangle.Contains(p.Bounds) Select p.Name)
                        ' Clears a result left by an earlier show, so None afterwards means the
                        ' clicked button set no result.
                        Box.DialogResult = DialogResult.None
                        For Each b As Button In Box.Controls.Find(button, True)
                            b.PerformClick()
                        Next
                        pressed = Box.DialogResult
                        If pressed = DialogResult.None Then Box.Close()
                    End Sub)
            End Sub
        AddHandler Box.VisibleChanged, onShown
        Dim result = show()
        RemoveHandler Box.VisibleChanged, onShown
        ' A press that set nothing reports None rather than whatever ShowDialog returned after
        ' Close().
        Return If(pressed = DialogResult.None, pressed, result)
    End Function

    Private Function Find(name As String) As Object
        ' First control with that name anywhere in the form; an absent name throws on the empty
        ' array.
        Return Box.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Sub SystemIconMessageShowsTextTitleIconAndReturnsPressedButton()
        Assert.Equal(DialogResult.No, Press("No2", Function() Box.ShowArbicMessage("هل تريد الحفظ؟", ArbicMsgBoxIcon.Question, ArbicMsgBoxButtons.YesNo, "حفظ")))
        Assert.Equal("هل تريد الحفظ؟", Find("Label1").Text)
        Assert.Equal("حفظ", Box.Text)
        Assert.Equal(SystemIcons.Question.Size, Find("PictureBox1").Image.Size)
        ' Icon None must clear the Question image left by the previous show.
        Press("Ok2", Function() Box.ShowArbicMessage("تم", ArbicMsgBoxIcon.None))
        Assert.Null(Find("PictureBox1").Image)
    End Sub

    <Fact>
    Sub BitmapMessageShowsGivenBitmapAndReturnsPressedButton()
        Dim picture As New Bitmap(64, 64)
        ' A system icon shown first proves the bitmap below replaces it; the 64 by 64 bitmap is
        ' kept as is while the picture box stays 40 by 40.
        Press("Ok2", Function() Box.ShowArbicMessage("تم", ArbicMsgBoxIcon.Information))
        Assert.Equal(DialogResult.Retry, Press("Retry1", Function() Box.ShowArbicMessage("فشل الاتصال", picture, ArbicMsgBoxButtons.RetryCancel, "خطأ")))
        Assert.Same(picture, Find("PictureBox1").Image)
        Assert.Equal(New Size(40, 40), Find("PictureBox1").Size)
    End Sub

    <Fact>
    Sub EachButtonSetShowsOnlyItsPanelAndEachButtonReturnsItsResult()
        ' Each tuple: button set, the one panel expected on screen, the button to press (names are
        ' numbered per panel, e.g. Ok2 in OkOnly_P, Ok1 in OkCansel_P), and its result.
        Dim cases = {
            (ArbicMsgBoxButtons.OkOnly, "OkOnly_P", "Ok2", DialogResult.OK),
            (ArbicMsgBoxButtons.OkCancel, "OkCansel_P", "Ok1", DialogResult.OK),
            (ArbicMsgBoxButtons.OkCancel, "OkCansel_P", "Cansel3", DialogResult.Cancel),
            (ArbicMsgBoxButtons.AbortRetryIgnore, "AbortRetryIgnore_p", "Abort1", DialogResult.Abort),
            (ArbicMsgBoxButtons.AbortRetryIgnore, "AbortRetryIgnore_p", "Retry2", DialogResult.Retry),
            (ArbicMsgBoxButtons.AbortRetryIgnore, "AbortRetryIgnore_p", "Ignore1", DialogResult.Ignore),
            (ArbicMsgBoxButtons.YesNoCancel, "YesNoCansel_P", "Yes1", DialogResult.Yes),
            (ArbicMsgBoxButtons.YesNoCancel, "YesNoCansel_P", "No1", DialogResult.No),
            (ArbicMsgBoxButtons.YesNoCancel, "YesNoCansel_P", "Cansel1", DialogResult.Cancel),
            (ArbicMsgBoxButtons.YesNo, "YesNo_P", "Yes2", DialogResult.Yes),
            (ArbicMsgBoxButtons.YesNo, "YesNo_P", "No2", DialogResult.No),
            (ArbicMsgBoxButtons.RetryCancel, "RetryCancel_P", "Retry1", DialogResult.Retry),
            (ArbicMsgBoxButtons.RetryCancel, "RetryCancel_P", "Cansel2", DialogResult.Cancel)}
        ' Every case runs through both overloads.
        Dim shows As Func(Of ArbicMsgBoxButtons, DialogResult)() = {
            Function(buttons) Box.ShowArbicMessage("رسالة", ArbicMsgBoxIcon.Information, buttons),
            Function(buttons) Box.ShowArbicMessage("رسالة", New Bitmap(8, 8), buttons)}
        For Each show In shows
            For Each c In cases
                Assert.Equal(c.Item4, Press(c.Item3, Function() show(c.Item1)))
                Assert.Equal(c.Item2, ShownPanels)
            Next
        Next
    End Sub

    <Fact>
    Sub LongTextWidensFormPastPanel()
        ' 200 characters make the label outgrow the OkOnly panel, so width becomes label preferred
        ' width plus 96; short texts fall back to panel width plus 36, with or without a bitmap.
        Press("Ok2", Function() Box.ShowArbicMessage(New String("م"c, 200)))
        Assert.True(Box.Width > Find("OkOnly_P").Width + 36)
        Assert.Equal(Find("Label1").PreferredWidth + 96, Box.Width)
        Press("Ok1", Function() Box.ShowArbicMessage("نعم", ArbicMsgBoxIcon.None, ArbicMsgBoxButtons.OkCancel))
        Assert.Equal(Find("OkCansel_P").Width + 36, Box.Width)
        Press("Ok2", Function() Box.ShowArbicMessage("نعم"))
        Assert.Equal(Find("OkOnly_P").Width + 36, Box.Width)
        Press("Ok2", Function() Box.ShowArbicMessage("نعم", New Bitmap(8, 8)))
        Assert.Equal(Find("OkOnly_P").Width + 36, Box.Width)
    End Sub
End Class
