' Opens a modal customer report, titled as a statement or an aging report, after a permission
' check.
Imports CustomClass

Partial Public Class MT_CUS
    Inherits System.Windows.Forms.Form

    Sub Click_Preview(ByVal P1 As Byte)
        ' If MyPermission returns True, the method exits and no report opens.
        If MyPermission(FrmRep.AR_CUS, Permission.PreView, UCase(Me.Name)) Then Exit Sub

        ' Only 1 gives the statement title; any other value gives aging, with the same three
        ' parameters.
        If P1 = 1 Then
            Dim frmRP1 As New Rep1.RPT_CS
            With frmRP1
                .Text = "Customer Statement"
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add("AR-CS")
                .ShowDialog()
            End With
        Else
            Dim frmRP1 As New Rep1.RPT_CS
            With frmRP1
                .Text = "Aging (Outstanding Invoice)"
                .Param.Add(T_ID.Text.Trim)
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add("AR-CS")
                .ShowDialog()
            End With
        End If

    End Sub

End Class
