' Fills the form's account fields from data rows, one row per call. ShowAccountRow uses a row's
' Type column to pick which code box and name box to fill. ShowAdditionalCogsLabel sets the
' captions of the five additional COGS labels. The two methods key on different columns, so each
' expects rows with a different layout.
Partial Public Class MT_ITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 1 holds the account code and column 2 its name. A Type value with no matching Case
    ''' leaves every box unchanged, so calling this once for each row of a result fills only the
    ''' fields whose rows are present.
    ''' </summary>
    Private Sub ShowAccountRow(ByVal r As DataRow)
        Select Case r.Item("Type")
            Case "IC"
                T_IC.Text = r.Item(1)
                T_IC_NAME.Text = r.Item(2)
            Case "REVENUE_RETURN"
                T_REV_RET.Text = r.Item(1)
                T_REV_RET_NAME.Text = r.Item(2)
            Case "REVENUE"
                T_REV.Text = r.Item(1)
                T_REV_NAME.Text = r.Item(2)
            Case "COGS"
                T_COGS.Text = r.Item(1)
                T_COGS_NAME.Text = r.Item(2)
            Case "COGS-AC1"
                T_AC1.Text = r.Item(1)
                T_AC1_NAME.Text = r.Item(2)
            Case "COGS-AC2"
                T_AC2.Text = r.Item(1)
                T_AC2_NAME.Text = r.Item(2)
            Case "COGS-AC3"
                T_AC3.Text = r.Item(1)
                T_AC3_NAME.Text = r.Item(2)
            Case "COGS-AC4"
                T_AC4.Text = r.Item(1)
                T_AC4_NAME.Text = r.Item(2)
            Case "COGS-AC5"
                T_AC5.Text = r.Item(1)
                T_AC5_NAME.Text = r.Item(2)
            Case "IC-IA"
                T_IA.Text = r.Item(1)
                T_IA_NAME.Text = r.Item(2)
            Case "IC-IU"
                T_IU.Text = r.Item(1)
                T_IU_NAME.Text = r.Item(2)
            Case "UNEARNED_REVENUE"
                T_UR.Text = r.Item(1)
                T_UR_NAME.Text = r.Item(2)
            Case "DEFERRED_DISCOUNT"
                T_DD.Text = r.Item(1)
                T_DD_NAME.Text = r.Item(2)
            Case "FA_ACCU_DEPRE"
                T_AD.Text = r.Item(1)
                T_AD_NAME.Text = r.Item(2)
            Case "FA_DEPRE_EXP"
                T_DE.Text = r.Item(1)
                T_DE_NAME.Text = r.Item(2)
        End Select
    End Sub

    Private Sub ShowAdditionalCogsLabel(ByVal r As DataRow)
        ' Keys on column 0 rather than Type. For example, a row ("AC3", "Freight") sets L_AC3 to
        ' "Additional COGS: Freight", and keys other than AC1 to AC5 are ignored.
        Select Case r.Item(0)
            Case "AC1"
                L_AC1.Text = "Additional COGS: " & r.Item(1)
            Case "AC2"
                L_AC2.Text = "Additional COGS: " & r.Item(1)
            Case "AC3"
                L_AC3.Text = "Additional COGS: " & r.Item(1)
            Case "AC4"
                L_AC4.Text = "Additional COGS: " & r.Item(1)
            Case "AC5"
                L_AC5.Text = "Additional COGS: " & r.Item(1)
        End Select
    End Sub
End Class
