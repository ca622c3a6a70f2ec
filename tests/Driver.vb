' Drives Form1 as the program joins it: its own handlers, reached through its controls.
Friend Module Driver
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Public Const Documents As String = "/my documents"

    ' A Form1 that has run its Load, as Application.Run(New Form1) gives it.
    Function Started() As Form1
        IO.Directory.CreateDirectory(Documents)
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("en-US")
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' A mouse press at x, y in the picture box, raised through the box's own MouseDown event.
    Sub Press(ByVal box As PictureBox, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseDown", Hidden).Invoke(box, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ' Selects a label of the parameters frame: 0 amount, 1 rate, 2 term, 3 payment.
    Sub Choose(ByVal form As Form1, ByVal row As Integer)
        Press(form.picReduceLoanParams, 150, 35 + 29 * row)
    End Sub

    ' Presses keypad keys: digits, ".", "+", "-", "*", "/", "C" and "=".
    Sub Keys(ByVal form As Form1, ByVal keys As String)
        For Each key As Char In keys
            If Char.IsDigit(key) Then
                Press(form.picMain, 14 + 21 * Val(key), 176)
            ElseIf key = "."c Then
                Press(form.picMain, 224, 176)
            Else
                Press(form.picMain, 14 + 21 * "+-*/C=".IndexOf(key), 196)
            End If
        Next
    End Sub

    ' Enters the loan's known values, in the order amount, rate, term, payment; Nothing is the unknown.
    Sub Loan(ByVal form As Form1, ByVal ParamArray values() As String)
        For row As Integer = 0 To 3
            If values(row) IsNot Nothing Then
                Choose(form, row)
                Keys(form, values(row))
            End If
        Next
    End Sub

    Sub PressGo(ByVal form As Form1)
        Press(form.picMain, 200, 196)
    End Sub

    Sub PressNew(ByVal form As Form1)
        Press(form.picMain, 150, 196)
    End Sub

    ' The four labels: amount, rate, term, payment.
    Function Labels(ByVal form As Form1) As String()
        Return New String() {Field(form, "strLblAmount"), Field(form, "strLblRate"), Field(form, "strLblTerm"), Field(form, "strLblPAYMENT")}
    End Function

    ' Whether the timer-driven flag changes within two seconds of running the message loop.
    Function Blinks(ByVal form As Form1, ByVal flag As String) As Boolean
        Dim before As Boolean = Field(form, flag)
        Dim give As Date = Now.AddSeconds(2)
        While Now < give
            Application.DoEvents()
            Threading.Thread.Sleep(20)
            If Field(form, flag) <> before Then Return True
        End While
        Return False
    End Function

    ' How many pixels of the image, within the rectangle, have the colour.
    Function Count(ByVal image As Image, ByVal colour As Color, ByVal area As Rectangle) As Integer
        Dim bitmap As New Bitmap(image)
        For x As Integer = area.Left To area.Right - 1
            For y As Integer = area.Top To area.Bottom - 1
                If bitmap.GetPixel(x, y).ToArgb() = colour.ToArgb() Then Count += 1
            Next
        Next
    End Function

    ' Whether the two images have the same pixels within the rectangle.
    Function Same(ByVal a As Image, ByVal b As Image, ByVal area As Rectangle) As Boolean
        Dim first As New Bitmap(a), second As New Bitmap(b)
        For x As Integer = area.Left To area.Right - 1
            For y As Integer = area.Top To area.Bottom - 1
                If first.GetPixel(x, y).ToArgb() <> second.GetPixel(x, y).ToArgb() Then Return False
            Next
        Next
        Return True
    End Function

    Function Field(ByVal form As Form1, ByVal name As String) As Object
        Return GetType(Form1).GetField(name, Hidden).GetValue(form)
    End Function

    ' Runs the action and closes each message box it opens, giving back "caption: text" of each.
    Function Messages(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    For Each open As Form In Application.OpenForms
                                        Dim text As Reflection.FieldInfo = open.GetType().GetField("msgbox_text", Hidden)
                                        If text IsNot Nothing AndAlso open.Visible Then
                                            seen.Add(open.Text & ": " & text.GetValue(open))
                                            open.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        closer.Start()
        action()
        closer.Dispose()
        Return seen
    End Function
End Module
