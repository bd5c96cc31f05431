Imports CustomClass.CustomModule

Partial Public Class AR_QUO
    Inherits Form

    Enum CTRL_KEYPRESS
        T_ID = 0
        T_CUS = 1
        T_EMP = 2
        T_PRI_COD = 3
        T_TERM = 4
        T_CLA = 5
        T_CLA_DET = 6
        T_SA = 7
        T_ITE = 8
        T_LOC = 9
        T_ITE_UOM = 10
        T_ACC_DET = 11
        MT_INFO = T_ID
        MT_CUS = T_CUS
        MT_EMP = T_EMP
        MT_PRI = T_PRI_COD
        MT_TRM = T_TERM
        MT_CLA = T_CLA
        SHIP_TO = T_SA
        ITE_EDIT = T_ITE
        AR_LOC_ID = T_LOC
        AR_UNIT = T_ITE_UOM
        AR_CLA_ID = T_CLA_DET
        AR_ACC_ID = T_ACC_DET
    End Enum

#Region "Constant_Load"

    ''' <summary>The line discount column, "Disc" in both grid layouts.</summary>
    Private Const AR_COL_DIS_DOL As String = "Disc"

    ''' <summary>
    ''' What Insert_Detail hands to clsARQuoDetail: the form, the quotation id, the rate and the
    ''' functional-currency header discount, VAT and WHT (each row takes its share off them, the
    ''' rest goes to the last row), and the foreign VAT and WHT with the last row flagged for each.
    ''' </summary>
    Friend Class CommandClass
        Public FRM As AR_QUO
        Public ID As String
        Public DIS_RATE As Double
        Public DISC As Double
        Public VAT As Double
        Public WHT As Double
        Public VAT_FOR As Double
        Public WHT_FOR As Double
        Public ROW_VAT As DataGridViewRow
        Public ROW_WHT As DataGridViewRow
    End Class

        Friend Class clsARQuoDetail
            Public BIL As Integer
            Public FRM As AR_QUO.CommandClass

            Sub clsARQuoDetail(ByVal r As DataGridViewRow)

                ' The tax base is the gross amount when Tax_Bf_Disc is set, otherwise gross
                ' minus discount rounded to 2 places. Example: gross 1000 with discount 50
                ' gives 1000 with the flag and 950 without it.
                Dim baseAmt As Double = If(FRM.FRM.Tax_Bf_Disc, ToDouble(r.Cells(8).Value, FRM.FRM.P_DEC_AMT_FOR), ToDouble(ToDouble(r.Cells(8).Value, FRM.FRM.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, FRM.FRM.P_DEC_AMT_FOR), 2))
                Dim vatAmt, whtAmt, discFun As Double
                Dim vatPct, otherCostFun, amtFun As Double
                Dim costFun, vatAmtFun, whtAmtFun As Double
                Dim whtPct As Double
                Dim isWhtLast As Boolean
                Dim isVatLast As Boolean
                ' A zero base gives zero rates and amounts. It keeps the percentage divisions
                ' below from dividing by zero and takes nothing from FRM.WHT_FOR or FRM.VAT_FOR.
                If baseAmt = 0 Then
                    vatPct = 0
                    vatAmt = 0
                    whtPct = 0
                    whtAmt = 0
                Else
                    ' A WHT row other than the one matching FRM.ROW_WHT gets the rate from
                    ' TXT_HIDE(2), and its rounded amount is subtracted from FRM.WHT_FOR. The
                    ' matching row takes whatever is left, so the rounded line amounts add
                    ' back to the starting value. That only holds if the matching row comes
                    ' after every other WHT row.
                    If Not IsNothing(FRM.ROW_WHT) And r.Cells("WHT").Value = True Then
                        isWhtLast = r.Index = FRM.ROW_WHT.Index
                        If isWhtLast Then
                            ' The rate is worked back from the remainder. Example: 12.35 left
                            ' on a base of 1000 gives 1.235, rounded to P_DEC_PER_SYS.
                            whtPct = ToDouble(FRM.WHT_FOR * 100 / baseAmt, P_DEC_PER_SYS)
                            whtAmt = FRM.WHT_FOR
                        Else
                            whtPct = ToDouble(FRM.FRM.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS)
                            whtAmt = ToDouble(whtPct / 100 * baseAmt, FRM.FRM.P_DEC_AMT_FOR)
                            FRM.WHT_FOR = ToDouble(FRM.WHT_FOR - whtAmt, FRM.FRM.P_DEC_AMT_FOR)
                        End If
                    Else
                        whtPct = 0
                        whtAmt = 0
                    End If

                    ' VAT uses the same remainder scheme with FRM.VAT_FOR and FRM.ROW_VAT. Its base
                    ' includes whtAmt, so this block must stay after the WHT block. Example:
                    ' base 1000 and WHT 30 at 7% give 72.10.
                    If Not IsNothing(FRM.ROW_VAT) And r.Cells("VAT").Value = True Then
                        isVatLast = r.Index = FRM.ROW_VAT.Index
                        If isVatLast Then
                            vatPct = ToDouble(FRM.VAT_FOR * 100 / (baseAmt + whtAmt), P_DEC_PER_SYS)
                            vatAmt = FRM.VAT_FOR
                        Else
                            vatPct = ToDouble(FRM.FRM.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS)
                            vatAmt = ToDouble(vatPct / 100 * (baseAmt + whtAmt), FRM.FRM.P_DEC_AMT_FOR)
                            FRM.VAT_FOR = ToDouble(FRM.VAT_FOR - vatAmt, FRM.FRM.P_DEC_AMT_FOR)
                        End If
                    Else
                        vatPct = 0
                        vatAmt = 0
                    End If

                End If
                ' Only rows whose Line is empty or zero get a number, and existing numbers are
                ' kept. BIL keeps counting across calls on this instance.
                If ToDouble(r.Cells("Line").Value, 2) = 0 Then
                    BIL = BIL + 1
                    r.Cells("Line").Value = BIL
                End If
                ' Each value is multiplied by FRM.DIS_RATE and rounded with the FUN decimal
                ' settings. Example: 100.00 × 35.5 gives 3550.00.
                costFun = ToDouble(ToDouble(r.Cells(7).Value, FRM.FRM.P_DEC_COST_FOR) * FRM.DIS_RATE, FRM.FRM.P_DEC_COST_FUN)
                otherCostFun = ToDouble(ToDouble(r.Cells(18).Value, FRM.FRM.P_DEC_COST_FOR) * FRM.DIS_RATE, FRM.FRM.P_DEC_COST_FUN)

                amtFun = ToDouble(ToDouble(r.Cells(8).Value, FRM.FRM.P_DEC_AMT_FOR) * FRM.DIS_RATE, CInt(FRM.FRM.P_DEC_AMT_FUN))
                discFun = ToDouble(ToDouble(r.Cells(10).Value, FRM.FRM.P_DEC_AMT_FOR) * FRM.DIS_RATE, CInt(FRM.FRM.P_DEC_AMT_FUN))

                vatAmtFun = ToDouble(vatAmt * FRM.DIS_RATE, CInt(FRM.FRM.P_DEC_AMT_FUN))
                whtAmtFun = ToDouble(whtAmt * FRM.DIS_RATE, CInt(FRM.FRM.P_DEC_AMT_FUN))

                ' These running values go down for every row, including zero-base rows, which
                ' subtract zero VAT and WHT.
                FRM.DISC = ToDouble(FRM.DISC - discFun, CInt(FRM.FRM.P_DEC_AMT_FUN))
                FRM.VAT = ToDouble(FRM.VAT - vatAmtFun, CInt(FRM.FRM.P_DEC_AMT_FUN))
                FRM.WHT = ToDouble(FRM.WHT - whtAmtFun, CInt(FRM.FRM.P_DEC_AMT_FUN))

                ' The array order must match the column order of Ds.Tables(0). The second
                ' value is the 1-based grid position and does not depend on Line. The last
                ' value is the converted amount minus the converted discount.
                FRM.FRM.Ds.Tables(0).Rows.Add(New Object() {FRM.ID, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, r.Cells(4).Value, r.Cells(5).Value, ToDouble(r.Cells(6).Value, FRM.FRM.P_DEC_QTY_FOR),
                                                        ToDouble(r.Cells(7).Value, FRM.FRM.P_DEC_COST_FOR), ToDouble(r.Cells(8).Value, CInt(FRM.FRM.P_DEC_AMT_FOR)), ToDouble(r.Cells(9).Value, P_DEC_PER_SYS),
                                                        ToDouble(r.Cells(10).Value, CInt(FRM.FRM.P_DEC_AMT_FOR)), vatPct, vatAmt, whtPct, whtAmt, ToDouble(r.Cells(11).Value, CInt(FRM.FRM.P_DEC_AMT_FOR)),
                                                        ToDouble(r.Cells(12).Value, FRM.FRM.P_DEC_QTY_FOR), ToBoolean(r.Cells(13).Value), ToBoolean(r.Cells(14).Value), ToDouble(r.Cells(15).Value, FRM.FRM.P_DEC_QTY_FOR),
                                                        ToDouble(r.Cells(16).Value, FRM.FRM.P_DEC_QTY_FOR), ToDouble(r.Cells("Line").Value, 2), ToDouble(r.Cells(18).Value, FRM.FRM.P_DEC_COST_FOR), costFun, otherCostFun, amtFun, discFun, vatAmtFun, whtAmtFun, ToDouble(amtFun - discFun, CInt(FRM.FRM.P_DEC_AMT_FUN))})

            End Sub

            ''' <summary>
            ''' An "Apply to GL Account" line (account 0, description 2, class 3, amount 4, discount
            ''' 5-6, net 7, VAT 8, ST 9) in the same columns, as one unit of its amount: what the
            ''' rounding leaves of the header VAT and ST goes to the last row as for item lines.
            ''' </summary>
            Sub clsARQuoDetailGL(ByVal r As DataGridViewRow)
                With FRM.FRM
                    Dim Base As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), .P_DEC_AMT_FOR)
                    Dim WhtPct As Double = If(ToBoolean(r.Cells(9).Value), ToDouble(.TXT_HIDE(2).Text.Trim, P_DEC_PER_SYS), 0)
                    Dim WhtAmt As Double = ToDouble(WhtPct / 100 * Base, .P_DEC_AMT_FOR)
                    Dim VatPct As Double = If(ToBoolean(r.Cells(8).Value), ToDouble(.TXT_HIDE(1).Text.Trim, P_DEC_PER_SYS), 0)
                    Dim VatAmt As Double = ToDouble(VatPct / 100 * (Base + WhtAmt), .P_DEC_AMT_FOR)
                    If ToDouble(r.Cells("Line").Value, 0) = 0 Then BIL += 1 : r.Cells("Line").Value = BIL
                    Dim AmtFun As Double = ToDouble(ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR) * FRM.DIS_RATE, .P_DEC_AMT_FUN)
                    Dim DiscFun As Double = ToDouble(ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR) * FRM.DIS_RATE, .P_DEC_AMT_FUN)
                    Dim VatFun As Double = ToDouble(VatAmt * FRM.DIS_RATE, .P_DEC_AMT_FUN), WhtFun As Double = ToDouble(WhtAmt * FRM.DIS_RATE, .P_DEC_AMT_FUN)
                    FRM.DISC = ToDouble(FRM.DISC - DiscFun, .P_DEC_AMT_FUN) : FRM.VAT = ToDouble(FRM.VAT - VatFun, .P_DEC_AMT_FUN) : FRM.WHT = ToDouble(FRM.WHT - WhtFun, .P_DEC_AMT_FUN)
                    .Ds.Tables(0).Rows.Add(New Object() {FRM.ID, r.Index + 1, r.Cells(0).Value, r.Cells(2).Value, "", r.Cells(3).Value, "", 1, ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR), ToDouble(r.Cells(4).Value, .P_DEC_AMT_FOR),
                                                        ToDouble(r.Cells(5).Value, P_DEC_PER_SYS), ToDouble(r.Cells(6).Value, .P_DEC_AMT_FOR), VatPct, VatAmt, WhtPct, WhtAmt, ToDouble(r.Cells(7).Value, .P_DEC_AMT_FOR), 0,
                                                        ToBoolean(r.Cells(8).Value), ToBoolean(r.Cells(9).Value), 0, 0, ToDouble(r.Cells("Line").Value, 0), 0, AmtFun, 0, AmtFun, DiscFun, VatFun, WhtFun, ToDouble(AmtFun - DiscFun, .P_DEC_AMT_FUN)})
                End With
            End Sub
        End Class

    ''' <summary>
    ''' Spreads a document discount over rows in call order. The call made when RowIndex equals
    ''' DGVRow.Count - 1 takes DISDOL, so the line discounts add up to the total.
    ''' </summary>
    Friend Class clsCalculateDiscDetail
        Public DISPER As Double
        Public DT As DataTable
        Public RowIndex As Integer
        Public DGVRow As List(Of DataGridViewRow)
        Public DISDOL As Double
        Public SELECTED As String
        Public FRM As AR_QUO

        Sub clsCalculateDiscDetail(ByVal r As DataGridViewRow)
            Dim lineAmt As Double
            ' Any other SELECTED leaves lineAmt at 0, so the row gets no discount.
            Select Case SELECTED
                Case "General Item Sale"
                    lineAmt = ToDouble(r.Cells(8).Value, FRM.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    lineAmt = ToDouble(r.Cells(4).Value, FRM.P_DEC_AMT_FOR)
            End Select
            If lineAmt = 0 Then
                r.Cells("Disc %").Value = 0.0
                r.Cells("Disc").Value = 0.0
            Else
                ' Rows.Find needs a primary key on DT.
                If Not IsNothing(DT.Rows.Find(r.Cells(0).Value)) Then
                    r.Cells("Disc %").Value = 0.0
                    r.Cells("Disc").Value = 0.0
                Else
                    ' Example: a discount of 100 at 10% over lines of 333.33, 333.33 and
                    ' 333.34 gives 33.33, 33.33 and 33.34.
                    If RowIndex = DGVRow.Count - 1 Then
                        r.Cells("Disc %").Value = ToDouble(DISDOL * 100 / lineAmt, P_DEC_PER_SYS)
                        r.Cells("Disc").Value = DISDOL
                    Else
                        r.Cells("Disc %").Value = DISPER
                        r.Cells("Disc").Value = ToDouble(DISPER / 100 * lineAmt, CInt(FRM.P_DEC_AMT_FOR))
                        DISDOL = ToDouble(DISDOL - ToDouble(r.Cells("Disc").Value, CInt(FRM.P_DEC_AMT_FOR)), 2)
                    End If
                End If
            End If
            Select Case SELECTED
                Case "General Item Sale"
                    ' The net is written for every row, including excluded and zero rows,
                    ' where it equals the line amount.
                    r.Cells(11).Value = ToDouble(lineAmt - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(lineAmt - r.Cells("Disc").Value, 2)
            End Select
            ' RowIndex advances for skipped rows too, so it tracks the position in DGVRow
            ' and not the number of discounted rows.
            RowIndex = RowIndex + 1
        End Sub
    End Class

    ''' <summary>
    ''' Item rows read amount and discount from columns 8 and 10, and account rows from 4 and 6.
    ''' The running totals here are not re-rounded after each addition.
    ''' </summary>
    Friend Class clsCalculateMaster
        Public DISC As Double
        Public [SUB] As Double
        Public FRM As AR_QUO

        Sub clsCalculateMaster_GS(ByVal r As DataGridViewRow)

            [SUB] = [SUB] + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR))
            DISC = DISC + ToDouble(r.Cells(10).Value, CInt(FRM.P_DEC_AMT_FOR))

        End Sub

        Sub clsCalculateMaster_GL(ByVal r As DataGridViewRow)

            [SUB] = [SUB] + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR))
            DISC = DISC + ToDouble(r.Cells(6).Value, CInt(FRM.P_DEC_AMT_FOR))

        End Sub
    End Class

    ''' <summary>
    ''' Each total is re-rounded to P_DEC_AMT_FOR after every addition. The Net variants add
    ''' amount minus discount.
    ''' </summary>
    Friend Class clsCalculateTax
        Public AMT_VAT As Double
        Public AMT_WHT As Double
        Public FRM As AR_QUO

        Sub clsCalculateTaxVAT_GS(ByVal r As DataGridViewRow)
            AMT_VAT = ToDouble(AMT_VAT + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxWHT_GS(ByVal r As DataGridViewRow)
            AMT_WHT = ToDouble(AMT_WHT + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxVAT_GL(ByVal r As DataGridViewRow)
            AMT_VAT = ToDouble(AMT_VAT + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxWHT_GL(ByVal r As DataGridViewRow)
            AMT_WHT = ToDouble(AMT_WHT + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxVAT_GS_1(ByVal r As DataGridViewRow)
            AMT_VAT = ToDouble(AMT_VAT + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxWHT_GS_1(ByVal r As DataGridViewRow)
            AMT_WHT = ToDouble(AMT_WHT + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxVAT_GL_1(ByVal r As DataGridViewRow)
            AMT_VAT = ToDouble(AMT_VAT + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub clsCalculateTaxWHT_GL_1(ByVal r As DataGridViewRow)
            AMT_WHT = ToDouble(AMT_WHT + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class UnlistedAmountTotal
        Public ListedItems As DataTable
        Public Total As Double
        Public FRM As AR_QUO

        ''' <summary>
        ''' The new-row placeholder is never counted. Rows.Find needs a primary key on
        ''' ListedItems.
        ''' </summary>
        Function IsUnlisted(ByVal r As DataGridViewRow) As Boolean
            Return Not r.IsNewRow And IsNothing(ListedItems.Rows.Find(r.Cells(0).Value))
        End Function

        Sub AddItemAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmount(ByVal r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class AmountTotal
        Public Total As Double
        Public FRM As AR_QUO

        Sub AddItemAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub
    End Class

    Friend Class SecondAmountTotal
        Public Total As Double
        Public FRM As AR_QUO

        Sub AddItemAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddItemNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(10).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountAmount(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub

        Sub AddAccountNet(ByVal r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, CInt(FRM.P_DEC_AMT_FOR)) - ToDouble(r.Cells(6).Value, CInt(FRM.P_DEC_AMT_FOR)), CInt(FRM.P_DEC_AMT_FOR))
        End Sub
    End Class

    ''' <summary>
    ''' The total the discount dialog works on: the line amounts when tax is figured before
    ''' discount (Tax_Bf_Disc), the amounts less their line discounts otherwise.
    ''' </summary>
    Private ReadOnly Property Grand_Detail As Double
        Get
            Dim T As New AmountTotal With {.FRM = Me}
            Dim Rows = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    If Tax_Bf_Disc Then Rows.ForEach(AddressOf T.AddItemAmount) Else Rows.ForEach(AddressOf T.AddItemNet)
                Case "Apply to GL Account"
                    If Tax_Bf_Disc Then Rows.ForEach(AddressOf T.AddAccountAmount) Else Rows.ForEach(AddressOf T.AddAccountNet)
            End Select
            Return T.Total
        End Get
    End Property

    ''' <summary>
    ''' The base the VAT dialog adds ST to, on the same footing as Calculate_Tax's AMT_VAT.
    ''' </summary>
    Private ReadOnly Property Grand_Discount As Double
        Get
            Dim T As New SecondAmountTotal With {.FRM = Me}
            Dim Rows = DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow AndAlso ToBoolean(r.Cells("VAT").Value)).ToList
            Select Case C_TYPE.Text.Trim
                Case "General Item Sale"
                    If Tax_Bf_Disc Then Rows.ForEach(AddressOf T.AddItemAmount) Else Rows.ForEach(AddressOf T.AddItemNet)
                Case "Apply to GL Account"
                    If Tax_Bf_Disc Then Rows.ForEach(AddressOf T.AddAccountAmount) Else Rows.ForEach(AddressOf T.AddAccountNet)
            End Select
            Return T.Total
        End Get
    End Property

#End Region

End Class
