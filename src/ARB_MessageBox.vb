Public Class ARB_MessageBox
    ''' <summary>
    ''' Button panel picked by the latest ShowArbicMessage call; the sizing and centring steps later
    ''' in the same call read its Width and Height.
    ''' </summary>
    Dim CurPanel As TableLayoutPanel
    ''' <summary>
    ''' Set only by the system-icon overload, and Nothing when ArbicMsgBoxIcon.None is passed, so no
    ''' picture is shown.
    ''' </summary>
    Dim CurIcon As Drawing.Icon
    Dim m_font As New Drawing.Font("Tahoma", 8)
    ''' <summary>
    ''' دالة أظهار رسالة علي الشكل الكلاسيكي لرسالة ويندوز
    ''' </summary>
    Public Function ShowArbicMessage(ByVal Text As String, Optional ByVal Icon As ArbicMsgBoxIcon = ArbicMsgBoxIcon.None, Optional ByVal Buttons As ArbicMsgBoxButtons = ArbicMsgBoxButtons.OkOnly, Optional ByVal Title As String = "") As DialogResult
        ' Every button panel is hidden first so that only the one chosen below is visible;
        ' otherwise a panel shown by an earlier call on this form would stay on screen.
        UnShowAll()
        ' A Buttons value matching no case leaves CurPanel as the previous call set it (Nothing on
        ' the first call), and reading its Width then raises NullReferenceException.
        Select Case Buttons
            Case ArbicMsgBoxButtons.AbortRetryIgnore
                CurPanel = AbortRetryIgnore_p
            Case ArbicMsgBoxButtons.OkCancel
                CurPanel = OkCansel_P
            Case ArbicMsgBoxButtons.OkOnly
                CurPanel = OkOnly_P
            Case ArbicMsgBoxButtons.RetryCancel
                CurPanel = RetryCancel_P
            Case ArbicMsgBoxButtons.YesNo
                CurPanel = YesNo_P
            Case ArbicMsgBoxButtons.YesNoCancel
                CurPanel = YesNoCansel_P
        End Select
        Select Case Icon
            Case ArbicMsgBoxIcon.Error
                CurIcon = Drawing.SystemIcons.Error
            Case ArbicMsgBoxIcon.Exclamation
                CurIcon = Drawing.SystemIcons.Exclamation
            Case ArbicMsgBoxIcon.Information
                CurIcon = Drawing.SystemIcons.Information
            Case ArbicMsgBoxIcon.Question
                CurIcon = Drawing.SystemIcons.Question
            Case ArbicMsgBoxIcon.None
                CurIcon = Nothing
        End Select
        ' The starting width is the panel width plus a 36-pixel margin. It grows below only if the
        ' text needs more room.
        Me.Width = CurPanel.Width + 36
        Label1.Text = Text
        Me.Text = Title
        CurPanel.Show()
        ' AutoSize makes the picture box take the icon bitmap's own size. It also undoes the fixed
        ' 40x40 size the bitmap overload sets.
        PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        If CurIcon Is Nothing Then
            PictureBox1.Image = Nothing
        Else
            PictureBox1.Image = CurIcon.ToBitmap
        End If
        ' Example: a 240-wide panel gives width 276; text with preferred width 300 needs 396,
        ' which is larger, so width becomes 396. A preferred height of 26 gives a height of 136.
        If Label1.PreferredWidth + 96 > Me.Width Then Me.Width = Label1.PreferredWidth + 96
        Me.Height = Label1.PreferredHeight + 110
        ' A panel that was hidden while the form was resized missed its anchoring, so the shown
        ' one is set at the bottom centre of the form here.
        CurPanel.Location = New Point((ClientSize.Width - CurPanel.Width) \ 2, ClientSize.Height - CurPanel.Height - 1)
        ' The call blocks until a button handler sets DialogResult, which closes the modal form
        ' and returns that value.
        Return Me.ShowDialog()
    End Function
    ''' <summary>
    ''' دالة أظهار رسالة عن شكل أى أيقونة أخري غير أيقونات ويندوز
    ''' </summary>
    Public Function ShowArbicMessage(ByVal Text As String, ByVal Icon As Bitmap, Optional ByVal Buttons As ArbicMsgBoxButtons = ArbicMsgBoxButtons.OkOnly, Optional ByVal Title As String = "") As DialogResult
        UnShowAll()
        Select Case Buttons
            Case ArbicMsgBoxButtons.AbortRetryIgnore
                CurPanel = AbortRetryIgnore_p
            Case ArbicMsgBoxButtons.OkCancel
                CurPanel = OkCansel_P
            Case ArbicMsgBoxButtons.OkOnly
                CurPanel = OkOnly_P
            Case ArbicMsgBoxButtons.RetryCancel
                CurPanel = RetryCancel_P
            Case ArbicMsgBoxButtons.YesNo
                CurPanel = YesNo_P
            Case ArbicMsgBoxButtons.YesNoCancel
                CurPanel = YesNoCansel_P
        End Select
        Me.Width = CurPanel.Width + 36
        Label1.Text = Text
        Me.Text = Title
        CurPanel.Show()

        ' StretchImage with a fixed 40x40 box scales any bitmap, large or small, to 40x40. Its
        ' layout therefore doesn't depend on the image size, unlike the AutoSize overload.
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.Size = New Size(40, 40)
        PictureBox1.Image = Icon
        If Label1.PreferredWidth + 96 > Me.Width Then Me.Width = Label1.PreferredWidth + 96
        Me.Height = Label1.PreferredHeight + 110
        ' This has to follow the width and height changes, because it centres the panel within the
        ' final ClientSize.
        CurPanel.Location = New Point((ClientSize.Width - CurPanel.Width) \ 2, ClientSize.Height - CurPanel.Height - 1)
        Return Me.ShowDialog()
    End Function
  
    ''' <summary>
    ''' Buttons with the same meaning on different panels share one handler. Setting DialogResult on
    ''' the modal form ends ShowDialog with that value.
    ''' </summary>
    Private Sub Ok2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok2.Click, Ok1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Abort1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abort1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub Cansel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cansel3.Click, Cansel2.Click, Cansel1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Ignore1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ignore1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
    End Sub

    Private Sub No1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No2.Click, No1.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

    Private Sub Retry1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Retry2.Click, Retry1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
    End Sub

    Private Sub Yes1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes1.Click, Yes2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    ''' <summary>
    ''' Only direct children of the form are checked, so a TableLayoutPanel nested inside another
    ''' container is not hidden.
    ''' </summary>
    Friend Sub UnShowAll()
        Dim cu As Control
        For Each cu In Me.Controls
            If TypeOf cu Is TableLayoutPanel Then cu.Hide()
        Next
    End Sub
End Class
