' Drives Form1 as the program joins it: its own handlers, reached through its controls.
Friend Module Driver
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Public Const Documents As String = "/my documents"

    ' A Form1 that has run its Load, as Application.Run(New Form1) gives it.
    Function Started() As Form1
        IO.Directory.CreateDirectory(Documents)
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' A mouse press at x, y in the picture box, raised through the box's own MouseDown event.
    Sub Press(ByVal box As PictureBox, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseDown", Hidden).Invoke(box, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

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
