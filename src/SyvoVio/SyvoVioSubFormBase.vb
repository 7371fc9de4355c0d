' Sets Label and Button FlatStyle to Flat across a control tree, skipping any control named
' pnlTopPanel and everything inside it. Both form bases call it when controls are added;
' SyvoVioSubFormBase also calls it at Shown in the designer.
Option Explicit On
Option Strict On

Namespace SyvoVio
Friend Module FormStyle
    Public Sub ChangeLookAndFeel(ByVal objContainer As System.Windows.Forms.Control, Optional ByVal blnCheckParents As Boolean = True)
        Dim objControl As Control

        ' Only the first call walks up the ancestors. Recursive calls pass False because those
        ' parents were already checked, so each one tests just its own name.
        If blnCheckParents Then
            objControl = objContainer
            While Not objControl Is Nothing
                If objControl.Name.Equals("pnlTopPanel") Then Exit Sub
                objControl = objControl.Parent
            End While
        ElseIf objContainer.Name.Equals("pnlTopPanel") Then
            Exit Sub
        End If

        Const FLAT_STYLE As FlatStyle = FlatStyle.Flat

        If TypeOf objContainer Is Label Then
            DirectCast(objContainer, Label).FlatStyle = FLAT_STYLE

        ElseIf TypeOf objContainer Is Button Then
            DirectCast(objContainer, Button).FlatStyle = FLAT_STYLE

        End If

        For Each ctrlControl As Control In objContainer.Controls
            ChangeLookAndFeel(ctrlControl, False)
        Next
    End Sub
End Module

Public Class SyvoVioSubFormBase
    ''' <summary>
    ''' Shown restyles only in the designer. At runtime, styling comes from ControlAdded, whose
    ''' sender is this form.
    ''' </summary>
    Private Sub SyvoVioSubFormBase_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Me.DesignMode Then FormStyle.ChangeLookAndFeel(Me)
    End Sub

    Private Sub SyvoVioSubFormBase_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        FormStyle.ChangeLookAndFeel(DirectCast(sender, Control))
    End Sub
End Class
End Namespace
