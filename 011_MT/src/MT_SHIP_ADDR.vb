' Dialog that collects a shipping address name and address lines, then checks the name before
' closing with an OK result. Load stores the starting name in the name box's Tag, and the
' edit-mode check uses it to skip the record's own name. Pressing Enter in any field runs the OK
' check. Callers set DT_SHIP and AddedMode before showing it; with DT_SHIP Nothing, no duplicate
' check runs.
Imports CustomClass

Public Class MT_SHIP_ADDR

    Public Sub MyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        MyIcon(Me)
        ' Prevent form appears in windows boundary 
        Me.Top = 0
        ' Captured once at load, so later typing does not change the name that edit mode treats as
        ' the record's own.
        T_ADDR_NAME.Tag = T_ADDR_NAME.Text.Trim

    End Sub

    Public Sub MyOK_Click(sender As Object, e As EventArgs) Handles B_OK.Click

        ' When the name box is hidden, no check runs and the dialog returns OK.
        If T_ADDR_NAME.Visible = True Then

            If T_ADDR_NAME.Text.Trim = "" Then
                MsgBox("The Shipping Address Name is blank. Operation not allowed!", vbExclamation + vbOKOnly, AppMsg)
                T_ADDR_NAME.Focus()
                Exit Sub
            Else
                If AddedMode Then
                    If Not IsNothing(DT_SHIP) Then
                        ' Column 1 is compared case-insensitively, so a typed " home" matches a
                        ' row named "Home".
                        If Not IsNothing((From r As DataRow In DT_SHIP.Rows Where LCase(r.Item(1)) = LCase(T_ADDR_NAME.Text.Trim)).FirstOrDefault) Then
                            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.Already_Exists, "shipping address", T_ADDR_NAME.Text.Trim)
                            T_ADDR_NAME.Focus()
                            Exit Sub
                        End If
                    End If
                Else
                    If Not IsNothing(DT_SHIP) Then
                        ' Rows equal to the original name are skipped, so renaming "Home" to
                        ' "HOME" passes.
                        If Not IsNothing((From r As DataRow In DT_SHIP.Rows Where LCase(r.Item(1)) <> LCase(T_ADDR_NAME.Tag) And LCase(r.Item(1)) = LCase(T_ADDR_NAME.Text.Trim)).FirstOrDefault) Then
                            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.Already_Exists, "shipping address", T_ADDR_NAME.Text.Trim)
                            T_ADDR_NAME.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If

        End If

        ' Setting DialogResult closes the modal dialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
    Public Sub T_ADDR_7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_ADDR_NAME.KeyPress, T_ADDR_7.KeyPress, T_ADDR_6.KeyPress, T_ADDR_5.KeyPress, T_ADDR_4.KeyPress, T_ADDR_3.KeyPress, T_ADDR_2.KeyPress, T_ADDR_1.KeyPress

        If e.KeyChar = ChrW(Keys.Enter) Then B_OK.PerformClick()

    End Sub

    Public Property DT_SHIP As DataTable
    Public Property AddedMode As Boolean

End Class
