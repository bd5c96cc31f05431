' Accumulators nested in the AP_PR form walk DataGridView rows to spread a header discount and to
' build totals. DiscountSpread writes a discount percent, a discount amount and a net amount into
' each row, with the last row taking the rounding leftover. The other classes only read rows: item
' rows take their amount from column 8 and their discount from column 10, and account rows use
' columns 4 and 6. Each class keeps its running values in public fields and reads decimal places
' from its owner form, so that owner must be set before the first row is added.
Imports CustomClass

Partial Public Class AP_PR
    Inherits Form

    Partial Friend Class DiscountSpread
        ''' <summary>
        ''' Percent applied to every row except the last, so 10 means a tenth of the row amount.
        ''' </summary>
        Public DiscPercent As Double
        ''' <summary>
        ''' Starts at zero as an Integer default, so reusing an instance for a second pass needs it
        ''' reset.
        ''' </summary>
        Public Position As Integer
        ''' <summary>
        ''' Only Count is read here, to find the last row; the rows themselves are passed one at a
        ''' time.
        ''' </summary>
        Public Lines As List(Of DataGridViewRow)
        ''' <summary>
        ''' Must hold the whole discount to spread before the first call, since later calls only
        ''' ever subtract from it.
        ''' </summary>
        Public DiscLeft As Double
        ''' <summary>
        ''' Chooses which pair of columns is read and written, both when reading the amount and when
        ''' writing the net.
        ''' </summary>
        Public LineType As String
        ''' <summary>
        ''' Supplies P_DEC_AMT_FOR, the decimal places used when rounding amounts.
        ''' </summary>
        Public OwnerForm As AP_PR

        ''' <summary>
        ''' Call once per row, in Lines order. Position counts the calls, so the call where Position equals
        ''' Lines.Count - 1 is the last row, and it takes whatever discount DiscLeft still holds.
        ''' </summary>
        Public Sub SpreadRow(r As DataGridViewRow)
            Dim c As Double
            ' Inventory and costing rows read the amount from column 8 and write the net to column
            ' 11. GL rows use columns 4 and 7. Any other LineType leaves c at zero.
            Select Case LineType
                Case "Purchase Inventory", "Additional Costing"
                    c = ToDouble(r.Cells(8).Value, OwnerForm.P_DEC_AMT_FOR)
                Case "Apply to GL Account"
                    c = ToDouble(r.Cells(4).Value, OwnerForm.P_DEC_AMT_FOR)
            End Select

            ' A zero-amount row gets no discount and leaves DiscLeft unchanged, so its share passes to
            ' later rows.
            If c = 0.0R Then
                r.Cells("Disc %").Value = 0.0R
                r.Cells("Disc").Value = 0.0R
            ElseIf Position = Lines.Count - 1 Then
                ' The percent is worked back from the leftover. Example: DiscPercent = 10, DiscLeft = 25, amounts
                ' 100, 50, 95. The first two rows take 10 and 5, the last takes the remaining 10,
                ' shown as about 10.53%.
                r.Cells("Disc %").Value = ToDouble((DiscLeft * 100) / c, P_DEC_PER_SYS)
                ' If the last row's amount is zero, the zero branch runs instead of this one, so
                ' whatever DiscLeft holds is written to no row.
                r.Cells("Disc").Value = DiscLeft
            Else
                r.Cells("Disc %").Value = DiscPercent
                ' Example: DiscPercent = 10 and an amount of 95 give a row discount of 9.5.
                r.Cells("Disc").Value = ToDouble((DiscPercent / 100) * c, OwnerForm.P_DEC_AMT_FOR)
                ' Taking the rounded row discount off DiscLeft keeps the Disc cells summing to the
                ' starting DiscLeft.
                DiscLeft = ToDouble(DiscLeft - ToDouble(r.Cells("Disc").Value, OwnerForm.P_DEC_AMT_FOR), 2)
            End If

            Select Case LineType
                Case "Purchase Inventory", "Additional Costing"
                    ' Net is the row amount less the discount just written, rounded to two places,
                    ' for example 95 - 9.5 = 85.5.
                    r.Cells(11).Value = ToDouble(c - r.Cells("Disc").Value, 2)
                Case "Apply to GL Account"
                    r.Cells(7).Value = ToDouble(c - r.Cells("Disc").Value, 2)
            End Select
            ' Zero-amount rows also advance Position, so they still count toward reaching the last
            ' row.
            Position += 1
        End Sub
    End Class

    ''' <summary>
    ''' Unlike the classes below, these sums are not rounded after each addition, so small
    ''' floating-point error can build up over many rows.
    ''' </summary>
    Friend Class SubTotalAndDisc
        Public Disc As Double
        Public SubTotal As Double
        Public Owner As AP_PR

        ''' <summary>
        ''' AddItemRow reads the inventory columns 8 and 10, and AddAccountRow reads the GL columns 4 and 6. SubTotal sums
        ''' amounts and Disc sums discounts.
        ''' </summary>
        Public Sub AddItemRow(r As DataGridViewRow)
            SubTotal += ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR)
            Disc += ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountRow(r As DataGridViewRow)
            SubTotal += ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR)
            Disc += ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' Keeps VAT and withholding bases side by side; each method adds one row to one of them and
    ''' rounds the new total to P_DEC_AMT_FOR. The caller decides per row which base to add to, and
    ''' whether to add the gross amount or the net amount.
    ''' </summary>
    Friend Class TaxBaseTotals
        Public VatBase As Double
        Public WhtBase As Double
        Public Owner As AP_PR

        Public Sub AddItemToVatBase(r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddItemToWhtBase(r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountToVatBase(r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountToWhtBase(r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddItemNetToVatBase(r As DataGridViewRow)
            ' Net variant: VatBase 100 plus an item with amount 50 and discount 5 gives 145.
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddItemNetToWhtBase(r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountNetToVatBase(r As DataGridViewRow)
            VatBase = ToDouble(VatBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountNetToWhtBase(r As DataGridViewRow)
            WhtBase = ToDouble(WhtBase + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' One running total of row amounts with no discount taken off, rounded after every row.
    ''' </summary>
    Friend Class GrossTotal
        Public Total As Double
        Public Owner As AP_PR

        Public Sub AddItemGross(r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountGross(r1 As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r1.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' Gross methods add the amount alone; Net methods subtract the discount column first. Item
    ''' amount 200 with discount 20 adds 200 or 180.
    ''' </summary>
    Friend Class LineTotal
        Public Total As Double
        Public Owner As AP_PR

        Public Sub AddItemGross(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddItemNet(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountGross(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountNet(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' Same code as LineTotal, so two separate running totals can be kept at once without sharing a
    ''' field.
    ''' </summary>
    Friend Class LineTotal2
        Public Total As Double
        Public Owner As AP_PR

        Public Sub AddItemGross(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddItemNet(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(8).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(10).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountGross(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub

        Public Sub AddAccountNet(r As DataGridViewRow)
            Total = ToDouble(Total + ToDouble(r.Cells(4).Value, Owner.P_DEC_AMT_FOR) - ToDouble(r.Cells(6).Value, Owner.P_DEC_AMT_FOR), Owner.P_DEC_AMT_FOR)
        End Sub
    End Class

    ''' <summary>
    ''' Declared As Integer with explicit values from 0 to 9, so each member converts to the number
    ''' shown, and reordering the members leaves those numbers unchanged.
    ''' </summary>
    Public Enum CTRL_KEYPRESS As Integer
        T_ID = 0
        T_EMP = 1
        T_VEN = 2
        T_CLA = 3
        T_CLA_DET = 4
        T_ITE = 5
        T_LOC = 6
        T_ITE_UOM = 7
        T_ACC_DET = 8
        T_AC = 9
    End Enum
End Class
