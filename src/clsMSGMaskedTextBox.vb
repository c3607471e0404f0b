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

End Class
