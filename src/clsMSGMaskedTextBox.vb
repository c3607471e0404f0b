Public Class clsMSGMaskedTextBox
    Inherits MaskedTextBox

    ''' PreProcessMessage
    ''' Overrides the base PreProcessMessage to send messages to base control, if
    ''' it's not handled by the child control.
    ''' <param name="msg">The message.</param>
    ''' <returns>True if the message was processed.</returns>
    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        ' With no parent, the message goes straight to the base masked text box.
        If (Me.Parent Is Nothing) Then
            Return MyBase.PreProcessMessage(msg)
        Else
            Debug.Assert(TypeOf Me.Parent Is ctrlDatePicker)
            Dim ctrl As ctrlDatePicker = CType(Me.Parent, ctrlDatePicker)
            ' The picker's hook goes first; when it returns True the base never sees the message.
            If Not ctrl.CtrlPreProcessMessage(ctrl, Me, msg) Then
                Return MyBase.PreProcessMessage(msg)
            Else
                Return True
            End If
        End If
    End Function 'PreProcessMessage 

    ''' <summary>
    ''' Mono's MaskedTextBox puts its text back from the mask when SelectedText is set, so Cut and
    ''' Paste replace the selection through the mask's provider.
    ''' </summary>
    Public Overrides Property SelectedText() As String
        Get
            Return MyBase.SelectedText
        End Get
        Set(ByVal value As String)
            Dim provider As System.ComponentModel.MaskedTextProvider = MaskedTextProvider
            If provider Is Nothing Then
                MyBase.SelectedText = value
                Return
            End If
            If SelectionLength > 0 Then provider.RemoveAt(SelectionStart, SelectionStart + SelectionLength - 1)
            provider.InsertAt(value, SelectionStart)
            Text = provider.ToString(False, True)
        End Set
    End Property

End Class
