' Dialog that edits either a payment start or a payment type (amount or %) value, as picked by the
' caller through PRO_LINK_FORM. The caller also sets PRO_LOCATION before showing it, and the Load
' handler uses that to place the dialog. The same mode decides how keystrokes in the text box are
' filtered and which checks OK runs. Any failed check sets DialogResult to None so the dialog
' stays open.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports CustomClass.CustomModule
Public Class MT_PMT_TERM_SD_DIALOG

    ''' <summary>
    ''' Read by both the OK handler and the keypress filter, so it must be set before the dialog is
    ''' shown.
    ''' </summary>
    Public Enum Link_Form
        T_PMT_START = 0
        T_PMT_TYPE = 1
    End Enum

    Public Property PRO_LINK_FORM() As Link_Form
    Public Property PRO_LOCATION() As Point

    Sub MT_PMT_TERM_SD_DIALOG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)

        Me.Location = PRO_LOCATION 'LOAD THE LOCATION FROM CALLING FORM

    End Sub

    Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click

        If PRO_LINK_FORM = Link_Form.T_PMT_START Then  'T_PMT_START
            If ToDouble(Me.T_PMT_START.Text.Trim, 0) < 0 Then
                ' None keeps the dialog open and returns focus so the user can correct the entry.
                MsgBox("The payment type cannot be negative.", MsgBoxStyle.Exclamation, AppMsg) : Me.T_PMT_START.Focus() : Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
            End If

            If InvalidComboBox(Me.C_PMT_START, {"Payment Start In"}) = True Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
        Else    'T_PMT_TYPE
            If ToDouble(Me.T_PMT_START.Text.Trim, 6) < 0 Then
                MsgBox("The payment type (amount or %) in cannot be zero or negative.", MsgBoxStyle.Exclamation, AppMsg) : Me.T_PMT_START.Focus() : Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
            End If

            If InvalidComboBox(Me.C_PMT_START, {"Payment Type (Amount or %)"}) = True Then Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
        End If


        ' Reached only when both checks pass. Setting OK closes a modal dialog and reports
        ' acceptance to the caller.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    ''' <summary>
    ''' Start mode accepts whole numbers only, and type mode accepts decimals, matching the check OK
    ''' applies to that mode.
    ''' </summary>
    Sub T_TERM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_PMT_START.KeyPress

        If PRO_LINK_FORM = Link_Form.T_PMT_START Then
            IntegerInput(e, DirectCast(sender, TextBox))
        Else
            DoubleInput(e, DirectCast(sender, TextBox))
        End If

    End Sub
End Class
