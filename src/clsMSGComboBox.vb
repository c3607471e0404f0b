' Routes each preprocessed message to the parent ctrlComboBox's CtrlPreProcessMessage hook first;
' base ComboBox handling runs only when the hook returns False or there is no parent.
Imports System.Windows.Forms

Public Class clsMSGComboBox
    Inherits ComboBox

    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        If Me.Parent Is Nothing Then
            Return MyBase.PreProcessMessage(msg)
        End If

        ' In release builds a parent of another type makes DirectCast throw instead.
        Debug.Assert(TypeOf Me.Parent Is ctrlComboBox)
        Dim SenderControl As ctrlComboBox

        SenderControl = DirectCast(Me.Parent, ctrlComboBox)
        If Not SenderControl.CtrlPreProcessMessage(SenderControl, Me, msg) Then
            Return MyBase.PreProcessMessage(msg)
        Else
            Return True
        End If
    End Function
End Class
