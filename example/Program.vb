Module Program
    ' ArabicMessageBox.Example TEXT ICON-OR-IMAGE-PATH BUTTONS TITLE
    ' An icon name (None, Error, Exclamation, Information, Question) shows that system icon; any other
    ' value is the path of an image file. Prints the name of the button pressed.
    Sub Main(ByVal args As String())
        Dim box As New ARB_MessageBox
        Dim buttons As ArbicMsgBoxButtons = [Enum].Parse(GetType(ArbicMsgBoxButtons), args(2))
        Dim icon As ArbicMsgBoxIcon
        Dim result As DialogResult
        If [Enum].TryParse(args(1), icon) Then
            result = box.ShowArbicMessage(args(0), icon, buttons, args(3))
        Else
            result = box.ShowArbicMessage(args(0), New Bitmap(args(1)), buttons, args(3))
        End If
        Console.WriteLine(result.ToString())
    End Sub
End Module
