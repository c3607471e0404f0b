''' <summary>
''' Puts the controls under test on a shown form, as a program does, and closes it after each test.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly frm As New Form()

    Protected Function Place(Of T As Control)(ByVal ctl As T) As T
        frm.Controls.Add(ctl)
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return ctl
    End Function

    ''' <summary>The first child of ctl of type T: the inner box that a user types into.</summary>
    Protected Shared Function Inner(Of T As Control)(ByVal ctl As Control) As T
        Return ctl.Controls.OfType(Of T)().First()
    End Function

    ''' <summary>Calls a control's protected On... method, as the platform does when that event happens.</summary>
    Protected Shared Sub Raise(ByVal ctl As Control, ByVal name As String, ByVal e As EventArgs)
        ctl.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, New Type() {e.GetType()}, Nothing).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>Lets the form's messages and timers run until done is True, for at most five seconds.</summary>
    Protected Shared Function Pump(ByVal done As Func(Of Boolean)) As Boolean
        Dim until As Date = Date.Now.AddSeconds(5)
        Do Until done() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    Protected Shared Function KeyDownMessage(ByVal ctl As Control, ByVal key As Keys) As Message
        Const WM_KEYDOWN As Integer = &H100
        Return Message.Create(ctl.Handle, WM_KEYDOWN, New IntPtr(key), IntPtr.Zero)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

End Class
