' Keeps the installment schedules for the key in L_1.Text: it lists them in DGV1, generates new or
' replacement schedules, removes the last one and opens a report. Form_Load reads the decimal
' precisions for the currency in L_CUR1, formats the grid and calls MyLoad_Detail. MyLoad_Detail
' fills the grid and also loads DT_CONFIG and DT_HOL, which MyDayofYear and MyHoliday read, so it
' must run before either is called. Click_New builds header and detail rows in Ds with the date
' and frequency helpers, then saves them through the matching adapters in Da and reloads the grid.
Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient
Public Class AR_PY_SD_LIS2
    ''' <summary>
    ''' Default precisions, replaced in Form_Load when dorvolio_sys_decimal has a row for the
    ''' currency; the amount precision also rounds every money value Click_New computes.
    ''' </summary>
    Dim P_DEC_AMT_FOR As Integer = 2
    Dim P_DEC_RATE As Integer = 5
    Dim P_DEC_PER As Integer = 5
    ''' <summary>
    ''' Configuration rows (var_id/var_name pairs) loaded by MyLoad_Detail; Nothing until the first
    ''' load succeeds.
    ''' </summary>
    Dim DT_CONFIG As DataTable
    Dim DT_HOL As DataTable
    ''' <summary>
    ''' Da(0) saves Ds.Tables(0) (schedule headers) and Da(1) saves Ds.Tables(1) (installment rows)
    ''' in Click_New.
    ''' </summary>
    Dim Da As MySqlDataAdapter()
    Dim Ds As DataSet
    ''' <summary>
    ''' Builds the two adapters once per form, over the header and detail tables, before any
    ''' schedule can be saved.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Da = CustomClass.CustomModule.MySqlDataAdapter({"dorvolio_ar_py_sd", "dorvolio_ar_py_sd_det"}, "AR_PY_SD", {"var_id = @var_id", "int_line = @int_line"}, Ds)

    End Sub

    ''' <summary>
    ''' Number of periods per year, used to turn an annual rate into a per-period rate. Any unlisted
    ''' period, "Daily" included, falls to the days in the given year, e.g. 366 for 2024.
    ''' </summary>
    Public Function MyFrequency(ByVal Period As String, ByVal Year As Integer) As Integer
        Select Case Period
            Case "Weekly"
                Return 52
            Case "Bi-Weekly"
                Return 26
            Case "Semi-Monthly"
                Return 24
            Case "Monthly"
                Return 12
            Case "Bi-Monthly"
                Return 6
            Case "Quarterly"
                Return 4
            Case "Semi-Annually"
                Return 2
            Case "Annually"
                Return 1
            Case Else
                Return New DateTime(Year, 12, 31).DayOfYear
        End Select
    End Function
    ''' <summary>
    ''' Day-count basis for daily interest. With no EXC_SD_INTEREST row, or a value of ACTUAL, it
    ''' returns the real length of the year (365 or 366); otherwise var_name is read as a number,
    ''' e.g. 360.
    ''' </summary>
    Public Function MyDayofYear(ByVal Year As Integer) As Integer
        Dim R1 As DataRow = DT_CONFIG.Select("var_id = 'EXC_SD_INTEREST'").FirstOrDefault
        If IsNothing(R1) Then Return New DateTime(Year, 12, 31).DayOfYear
        If NullOK(R1("var_name")).ToUpper = "ACTUAL" Then Return New DateTime(Year, 12, 31).DayOfYear
        Return ToDouble(R1("var_name"), 0)
    End Function
    ''' <summary>
    ''' Moves the date by reference one period forward. AddMonths clamps to month end, so
    ''' 31-Jan-2024 Monthly becomes 29-Feb-2024, and the next step gives 29-Mar-2024 because the
    ''' clamped day carries on. Semi-Monthly is a flat 15 days. An unknown period leaves the date
    ''' unchanged, so callers looping on it would repeat the same date.
    ''' </summary>
    Public Sub MyIncreaseScheduleDate(ByRef ScheduleDate As Date, ByVal Period As String)
        Select Case Period
            Case "Daily"
                ScheduleDate = ScheduleDate.AddDays(1)
            Case "Weekly"
                ScheduleDate = ScheduleDate.AddDays(7)
            Case "Bi-Weekly"
                ScheduleDate = ScheduleDate.AddDays(14)
            Case "Semi-Monthly"
                ScheduleDate = ScheduleDate.AddDays(15)
            Case "Monthly"
                ScheduleDate = ScheduleDate.AddMonths(1)
            Case "Bi-Monthly"
                ScheduleDate = ScheduleDate.AddMonths(2)
            Case "Quarterly"
                ScheduleDate = ScheduleDate.AddMonths(3)
            Case "Semi-Annually"
                ScheduleDate = ScheduleDate.AddMonths(6)
            Case "Annually"
                ScheduleDate = ScheduleDate.AddYears(1)
            Case Else
                ScheduleDate = ScheduleDate
        End Select
    End Sub
    ''' <summary>
    ''' Amount left to schedule: the total from DORVOLIO_FUN_AP_PY_PAID for this key, minus the
    ''' Payment Amt of every grid row whose Num differs from Num. For example, 1000 with 300 on
    ''' other schedules gives 700. With b False the function result is returned unchanged.
    ''' </summary>
    Public Function MyOriginalAmt(ByVal Num As Integer, Optional ByVal b As Boolean = True) As Double
        Dim P_PAID As Double = 0
        If b Then DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("Num").Value <> Num).ToList.ForEach(Sub(r) P_PAID = ToDouble(P_PAID + r.Cells("Payment Amt").Value, P_DEC_AMT_FOR))
        Return ToDouble(GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-PY-SD1", "P2", L_1.Text.Trim, "P3", P_DEC_AMT_FOR) - P_PAID, P_DEC_AMT_FOR)
    End Function
    ''' <summary>
    ''' Only for "Accrue Daily" does this count the days in one period starting at P2, e.g. Monthly
    ''' from 31-Jan-2024 is 29 days; every other method gets 1.
    ''' </summary>
    Public Function MyDayofMonth(ByVal P1 As String, ByVal P2 As Date, ByVal P3 As String) As Integer
        If P1 = "Accrue Daily" Then
            Select Case P3
                Case "Weekly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(7))
                Case "Bi-Weekly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(14))
                Case "Semi-Monthly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(15))
                Case "Monthly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(1))
                Case "Bi-Monthly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(2))
                Case "Quarterly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(3))
                Case "Semi-Annually"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(6))
                Case "Annually"
                    Return DateDiff(DateInterval.Day, P2, P2.AddYears(1))
                Case Else
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(1))
            End Select
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Day count stored on each installment row. Accrue Daily uses the days from the previous date
    ''' P1 to this date P2; other methods use the length of one period starting at P2, e.g. Monthly
    ''' from 15-Feb-2024 is 29. An unlisted period falls back to P1 to P2.
    ''' </summary>
    Public Function MyDayofMonthDatabase(ByVal P1 As Date, ByVal P2 As Date, ByVal P3 As String, ByVal P4 As String) As Integer
        If P4 = "Accrue Daily" Then
            Return DateDiff(DateInterval.Day, P1, P2)
        Else
            Select Case P3
                Case "Daily"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(1))
                Case "Weekly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(7))
                Case "Bi-Weekly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(14))
                Case "Semi-Monthly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddDays(15))
                Case "Monthly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(1))
                Case "Bi-Monthly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(2))
                Case "Quarterly"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(3))
                Case "Semi-Annually"
                    Return DateDiff(DateInterval.Day, P2, P2.AddMonths(6))
                Case "Annually"
                    Return DateDiff(DateInterval.Day, P2, P2.AddYears(1))
                Case Else
                    Return DateDiff(DateInterval.Day, P1, P2)
            End Select
        End If
    End Function
    ''' <summary>
    ''' Moves a date off excluded Saturdays, Sundays and holidays, as DT_CONFIG allows. It goes
    ''' forward one day for "Forward". For "Backward" it goes back one day, except that a "Daily"
    ''' period still goes forward. Any other EXC_SD_TYPE leaves the date as it is.
    ''' </summary>
    Public Function MyHoliday(ByVal ScheduleDate As Date, ByVal Period As String) As Date
        ' The condition is always true, so the loop ends only at Exit While, once a pass makes no
        ' change; each Continue While checks the moved date again from the top.
        While Len(Len(0)) > 0
            Dim R1 As DataRow = DT_CONFIG.Select("var_id = 'EXC_SD_TYPE'").FirstOrDefault
            Dim P_SD_TYPE As String = If(IsNothing(R1), "None", NullOK(R1("var_name")))
            If DT_CONFIG.Select("var_id = 'EXC_SATURDAY' AND var_name = 'TRUE'").Count > 0 And ScheduleDate.DayOfWeek = DayOfWeek.Saturday Then
                If P_SD_TYPE = "Forward" Then
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue While
                ElseIf P_SD_TYPE = "Backward" Then
                    If Period = "Daily" Then ScheduleDate = ScheduleDate.AddDays(1) Else ScheduleDate = ScheduleDate.AddDays(-1)
                    Continue While
                End If
            End If
            If DT_CONFIG.Select("var_id = 'EXC_SUNDAY' AND var_name = 'TRUE'").Count > 0 And ScheduleDate.DayOfWeek = DayOfWeek.Sunday Then
                If P_SD_TYPE = "Forward" Then
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue While
                ElseIf P_SD_TYPE = "Backward" Then
                    If Period = "Daily" Then ScheduleDate = ScheduleDate.AddDays(1) Else ScheduleDate = ScheduleDate.AddDays(-1)
                    Continue While
                End If
            End If
            ' Holiday match compares DT_HOL.dat_date with the date formatted as dd-MMM-yyyy.
            If DT_CONFIG.Select("var_id = 'EXC_HOLIDAY' AND var_name = 'TRUE'").Count > 0 And DT_HOL.Select("dat_date = '" & ScheduleDate.ToString("dd-MMM-yyyy") & "'").Count > 0 Then
                If P_SD_TYPE = "Forward" Then
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue While
                ElseIf P_SD_TYPE = "Backward" Then
                    If Period = "Daily" Then ScheduleDate = ScheduleDate.AddDays(1) Else ScheduleDate = ScheduleDate.AddDays(-1)
                    Continue While
                End If
            End If
            ' Reached only when no rule moved the date in this pass.
            Exit While
        End While
        Return ScheduleDate
    End Function
    ''' <summary>
    ''' Adds a schedule (p_edit False) or rebuilds the last one (p_edit True). It collects the start
    ''' date and amounts, fills the dialog and generates installment rows for the chosen branch.
    ''' When editing it deletes the old rows before saving. The new rows are then saved and the grid
    ''' reloaded.
    ''' </summary>
    Public Sub Click_New(ByVal p_edit As Boolean)
        Dim P_PAID As Double = 0
        ' Ds is emptied first, so the adapter updates below insert only the rows generated in this
        ' call.
        Ds.Tables(0).Rows.Clear()
        Ds.Tables(1).Rows.Clear()
        ' With an empty grid, Max over Object values returns Nothing and the Integer becomes 0, so
        ' a first new schedule gets number 1; P_RES1 is then Nothing and the L_3 date is used
        ' instead.
        Dim MaxSchedule_Num As Integer = DGV1.Rows.Cast(Of DataGridViewRow).Max(Function(r) r.Cells("Num").Value)
        Dim P_RES1 As Object = DGV1.Rows.Cast(Of DataGridViewRow).Max(Function(r) r.Cells("Date").Value)
        If p_edit Then
            ' When editing, interest accrues from the latest saved installment date of the earlier
            ' schedules, not from the grid's latest date, which would be inside the schedule being
            ' replaced.
            Dim DT As DataTable = GetTable("dorvolio_ar_py_sd_det", "DATE(MAX(dat_date))", Nothing, {"var_id", "=", L_1.Text.Trim, "AND", "int_id", "<", MaxSchedule_Num}, Nothing, Nothing)
            P_RES1 = DT(0)(0)
            DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) ToDouble(r.Cells("Num").Value, 0) < MaxSchedule_Num).ToList.ForEach(Sub(r) P_PAID = ToDouble(P_PAID + r.Cells("Payment Amt").Value, P_DEC_AMT_FOR))
        Else
            MaxSchedule_Num += 1
            DGV1.Rows.Cast(Of DataGridViewRow).ToList.ForEach(Sub(r) P_PAID = ToDouble(P_PAID + r.Cells("Payment Amt").Value, P_DEC_AMT_FOR))
        End If
        ' MAX returns DBNull when no earlier schedule exists, so the L_3 date becomes the start
        ' date in that case as well.
        If IsNothing(P_RES1) Or Information.IsDBNull(P_RES1) Then
            P_RES1 = CType(L_3.Text.Trim, Date).Date
        Else
            P_RES1 = CType(P_RES1, Date).Date
        End If
        ' Param entries are added in the same order in both branches; only the balance and the
        ' amount excluding other schedules differ.
        Dim FRM As New AR_PY_SD
        With FRM
            Dim P_BALANCE_DUE As Double
            If p_edit Then
                P_BALANCE_DUE = MyOriginalAmt(MaxSchedule_Num)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_RATE)
                .Param.Add(P_BALANCE_DUE)
                .Param.Add(P_RES1)
                .Param.Add(Nothing)
                .Param.Add(P_DEC_PER)
                .Param.Add(MyOriginalAmt(MaxSchedule_Num, False))
                .Param.Add(P_PAID)
                .Text = "Edit Payment Schedule"
                ' The last grid row is taken as the schedule being edited, matching
                ' MaxSchedule_Num.
                Dim R As DataGridViewRow = DGV1.Rows(DGV1.RowCount - 1)
                .C_TYPE.SelectedItem = NullOK(R.Cells("Type").Value)
                .C_PERIOD.SelectedItem = NullOK(R.Cells("Installment Period").Value)
                .C_METH.SelectedItem = NullOK(R.Cells("Interest Accrual Method").Value)
                .D_DATE.Value = CType(R.Cells("Date").Value, Date)
                .T_AMT.Text = ToDoubleFormat(R.Cells("Payment Amt").Value, P_DEC_AMT_FOR)
                .T_TERM.Text = R.Cells("No. of Period (Term)").Value
                .T_INTEREST.Text = ToDouble(R.Cells("Interest Rate (p.a)").Value, P_DEC_RATE)
                .T_DESC.Text = NullOK(R.Cells("Description").Value)
                .C_PMT_TYPE_1.SelectedItem = NullOK(R.Cells("Payment Type").Value)
                ' The cell holds the number and an optional unit separated by a space, e.g. "10 %"
                ' gives 10 and "%"; a zero number leaves the box empty.
                Dim P_PAYMENT_INPUT() As String = NullOK(R.Cells("Payment (Amount or %)").Value).Split(New Char() {" "c})
                .T_PMT_TYPE.Text = If(ToDouble(P_PAYMENT_INPUT(0), 2) = 0, "", ToDouble(P_PAYMENT_INPUT(0), 2))
                If P_PAYMENT_INPUT.Length > 1 Then .C_PMT_TYPE_2.SelectedItem = If(P_PAYMENT_INPUT(1) = "", "Amount", P_PAYMENT_INPUT(1))
                .C_CAL_TYPE.SelectedItem = NullOK(R.Cells("Payment Calculation Type").Value)
            Else

                P_BALANCE_DUE = MyOriginalAmt(0)
                .Param.Add(P_DEC_AMT_FOR)
                .Param.Add(P_DEC_RATE)
                .Param.Add(P_BALANCE_DUE)
                .Param.Add(P_RES1)
                .Param.Add(Nothing)
                .Param.Add(P_DEC_PER)
                .Param.Add(MyOriginalAmt(0, False))
                .Param.Add(P_PAID)
                .Text = "Add Payment Schedule"
                .T_AMT.Text = ToDoubleFormat(P_BALANCE_DUE, P_DEC_AMT_FOR)
            End If
            ' Nothing is generated or saved unless the dialog returns OK.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim P_LINE As Integer
                Dim P_PERIOD As String = .C_PERIOD.Text.Trim
                Dim P_INT_RATE As Double = ToDouble(.T_INTEREST.Text.Trim, P_DEC_RATE)
                Dim P_DATE As Date = .D_DATE.Value.Date
                Dim P_TERM As Integer = ToDouble(.T_TERM.Text.Trim, 0)
                ' No period means one installment on the chosen date. For example, 10000 at 12%
                ' over 30 days on a 365-day basis gives interest 12/365*10000/100*30 = 98.63.
                If UCase(P_PERIOD) = "" Then
                    Dim P_PRINCIPAL_BALANCE As Double = P_BALANCE_DUE
                    Dim P_PAYMENT As Double = ToDouble(.T_AMT.Text.Trim, P_DEC_AMT_FOR)
                    Dim P_DAY As Integer = DateDiff(DateInterval.Day, P_RES1, P_DATE)
                    Dim P_INTEREST As Double = ToDouble(P_INT_RATE / MyDayofYear(P_DATE.Year) * P_PRINCIPAL_BALANCE / 100 * P_DAY, P_DEC_AMT_FOR)
                    Dim P_PRINCIPAL As Double = ToDouble(P_PRINCIPAL_BALANCE - P_PAYMENT, P_DEC_AMT_FOR)
                    ' Installment keys are schedule number times 10000 plus the installment index,
                    ' e.g. schedule 3, installment 5 is 30005; they stay distinct between
                    ' schedules only while the term is below 10000.
                    Dim sdi As Integer = MaxSchedule_Num * 10000
                    Ds.Tables(0).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, ToDateTime(P_DATE), L_2.Tag, P_PERIOD, .C_METH.Text.Trim, .C_PMT_TYPE_1.Text.Trim, .T_DESC.Text.Trim, P_PAYMENT, P_INT_RATE, 0, P_TERM, ToDouble(.T_PMT_TYPE.Text.Trim, P_DEC_AMT_FOR), 0, If(.C_PMT_TYPE_2.Text.Trim = "%", "%", ""), .C_CAL_TYPE.Text.Trim)
                    Ds.Tables(1).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, sdi + 1, ToDateTime(P_DATE), P_PRINCIPAL_BALANCE, P_PAYMENT, P_INTEREST, ToDouble(P_PAYMENT + P_INTEREST, P_DEC_AMT_FOR), P_PRINCIPAL, 0, P_DAY, 0)
                ElseIf .C_PMT_TYPE_1.Text.Trim.ToUpper = "REMAINING BALANCE" Then
                    ' Equal principal: each installment repays balance/term plus interest on the
                    ' balance still open. The period rate is rate/frequency, or the daily basis
                    ' times elapsed days for Accrue Daily.
                    If .C_CAL_TYPE.Text.Trim.ToUpper = "EQUAL PRINCIPLE" Then
                        Dim P_PRINCIPAL_BALANCE As Double = P_BALANCE_DUE
                        Dim P_FRE As Integer = MyFrequency(P_PERIOD, P_DATE.Year)
                        ' Rounded share, e.g. 1000 over 3 is 333.33; the last installment takes
                        ' the rest.
                        Dim P_PRINCIPAL As Double = ToDouble(P_PRINCIPAL_BALANCE / P_TERM, P_DEC_AMT_FOR)
                        Dim P_DAY As Integer
                        Dim P_INTEREST As Double = 0
                        If .C_METH.Text.Trim = "Accrue Daily" Then
                            P_DAY = DateDiff(DateInterval.Day, P_RES1, P_DATE)
                            P_INTEREST = ToDouble(P_INT_RATE / MyDayofYear(P_DATE.Year) * P_PRINCIPAL_BALANCE / 100 * P_DAY, P_DEC_AMT_FOR)
                        Else
                            P_DAY = MyDayofMonth(.C_METH.Text.Trim, P_DATE, P_PERIOD)
                            P_INTEREST = ToDouble(P_INT_RATE / P_FRE * P_PRINCIPAL_BALANCE / 100, P_DEC_AMT_FOR)
                        End If
                        Dim P_BALANCE As Double = ToDouble(P_PRINCIPAL_BALANCE - P_PRINCIPAL, P_DEC_AMT_FOR)
                        Dim sdi As Integer = MaxSchedule_Num * 10000
                        Ds.Tables(0).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, ToDateTime(P_DATE), L_2.Tag, P_PERIOD, .C_METH.Text.Trim, .C_PMT_TYPE_1.Text.Trim, .T_DESC.Text.Trim, P_PRINCIPAL_BALANCE, P_INT_RATE, 0, P_TERM, ToDouble(.T_PMT_TYPE.Text.Trim, P_DEC_AMT_FOR), 0, If(.C_PMT_TYPE_2.Text.Trim = "%", "%", ""), .C_CAL_TYPE.Text.Trim)
                        Ds.Tables(1).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, sdi + 1, ToDateTime(P_DATE), P_PRINCIPAL_BALANCE, P_PRINCIPAL, P_INTEREST, ToDouble(P_PRINCIPAL + P_INTEREST, P_DEC_AMT_FOR), P_BALANCE, 0, MyDayofMonthDatabase(P_RES1, P_DATE, P_PERIOD, .C_METH.Text.Trim), 0)
                        ' Each pass makes the previous date the start of the period, advances the
                        ' date and computes interest on the balance left after the previous
                        ' installment.
                        For i As Integer = 2 To P_TERM
                            P_PRINCIPAL_BALANCE = P_BALANCE
                            P_RES1 = P_DATE
                            MyIncreaseScheduleDate(P_DATE, P_PERIOD)
                            If .C_METH.Text.Trim = "Accrue Daily" Then
                                P_DAY = DateDiff(DateInterval.Day, P_RES1, P_DATE)
                                P_INTEREST = ToDouble(P_INT_RATE / MyDayofYear(P_DATE.Year) * P_PRINCIPAL_BALANCE / 100 * P_DAY, P_DEC_AMT_FOR)
                            Else
                                P_DAY = MyDayofMonth(.C_METH.Text.Trim, P_DATE, P_PERIOD)
                                P_INTEREST = ToDouble(P_INT_RATE / P_FRE * P_PRINCIPAL_BALANCE / 100, P_DEC_AMT_FOR)
                            End If
                            ' The final installment repays whatever balance remains, so rounding
                            ' never leaves a residue; in the 1000/3 case it repays 333.34.
                            If i = P_TERM Then
                                P_PRINCIPAL = P_BALANCE
                                P_BALANCE = 0
                            Else
                                P_BALANCE = ToDouble(P_PRINCIPAL_BALANCE - P_PRINCIPAL, P_DEC_AMT_FOR)
                            End If
                            Ds.Tables(1).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, sdi + i, ToDateTime(P_DATE), P_PRINCIPAL_BALANCE, P_PRINCIPAL, P_INTEREST, ToDouble(P_PRINCIPAL + P_INTEREST, P_DEC_AMT_FOR), P_BALANCE, 0, MyDayofMonthDatabase(P_RES1, P_DATE, P_PERIOD, .C_METH.Text.Trim), 0)
                        Next

                    Else
                        ' Level payment: Pmt gives the same total for each installment, and the
                        ' principal part grows as interest falls. For 10000 at 12% monthly over 12
                        ' terms the payment is 888.49.
                        Dim P_PRINCIPAL_BALANCE As Double = P_BALANCE_DUE
                        Dim P_FRE As Integer = MyFrequency(P_PERIOD, P_DATE.Year)
                        ' Pmt returns a negative amount for a positive present value, hence the
                        ' sign change.
                        Dim P_PAYMENT As Double = -ToDouble(Pmt(P_INT_RATE / P_FRE / 100, P_TERM, P_PRINCIPAL_BALANCE), P_DEC_AMT_FOR)
                        Dim P_INTEREST As Double = 0
                        Dim P_PRINCIPAL As Double
                        Dim P_DAY As Integer
                        Dim P_BALANCE As Double
                        If .C_METH.Text.Trim = "Accrue Daily" Then
                            P_DAY = DateDiff(DateInterval.Day, P_RES1, P_DATE)
                            P_INTEREST = ToDouble(P_INT_RATE / MyDayofYear(P_DATE.Year) * P_PRINCIPAL_BALANCE / 100 * P_DAY, P_DEC_AMT_FOR)
                        Else
                            P_DAY = MyDayofMonth(.C_METH.Text.Trim, P_DATE, P_PERIOD)
                            P_INTEREST = ToDouble(P_INT_RATE / P_FRE * P_PRINCIPAL_BALANCE / 100, P_DEC_AMT_FOR)
                        End If
                        P_PRINCIPAL = ToDouble(P_PAYMENT - P_INTEREST, P_DEC_AMT_FOR)
                        P_BALANCE = ToDouble(P_PRINCIPAL_BALANCE - P_PRINCIPAL, P_DEC_AMT_FOR)
                        Dim sdi As Integer = MaxSchedule_Num * 10000
                        Ds.Tables(0).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, ToDateTime(P_DATE), L_2.Tag, P_PERIOD, .C_METH.Text.Trim, .C_PMT_TYPE_1.Text.Trim, .T_DESC.Text.Trim, P_PRINCIPAL_BALANCE, P_INT_RATE, 0, P_TERM, ToDouble(.T_PMT_TYPE.Text.Trim, P_DEC_AMT_FOR), 0, If(.C_PMT_TYPE_2.Text.Trim = "%", "%", ""), .C_CAL_TYPE.Text.Trim)
                        Ds.Tables(1).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, sdi + 1, ToDateTime(P_DATE), P_PRINCIPAL_BALANCE, P_PRINCIPAL, P_INTEREST, ToDouble(P_PRINCIPAL + P_INTEREST, P_DEC_AMT_FOR), P_BALANCE, 0, MyDayofMonthDatabase(P_RES1, P_DATE, P_PERIOD, .C_METH.Text.Trim), 0)
                        For i As Integer = 2 To P_TERM
                            P_PRINCIPAL_BALANCE = P_BALANCE
                            P_RES1 = P_DATE
                            MyIncreaseScheduleDate(P_DATE, P_PERIOD)
                            If .C_METH.Text.Trim = "Accrue Daily" Then
                                P_DAY = DateDiff(DateInterval.Day, P_RES1, P_DATE)
                                P_INTEREST = ToDouble(P_INT_RATE / MyDayofYear(P_DATE.Year) * P_PRINCIPAL_BALANCE / 100 * P_DAY, P_DEC_AMT_FOR)
                            Else
                                P_DAY = MyDayofMonth(.C_METH.Text.Trim, P_DATE, P_PERIOD)
                                P_INTEREST = ToDouble(P_INT_RATE / P_FRE * P_PRINCIPAL_BALANCE / 100, P_DEC_AMT_FOR)
                            End If
                            P_PRINCIPAL = ToDouble(P_PAYMENT - P_INTEREST, P_DEC_AMT_FOR)
                            P_BALANCE = ToDouble(P_PRINCIPAL_BALANCE - P_PRINCIPAL, P_DEC_AMT_FOR)
                            ' On the last installment the leftover balance is added to principal.
                            ' When there is interest it is also taken out of interest, so the
                            ' total stays equal to the level payment and the balance ends at zero.
                            If i = P_TERM Then
                                P_PRINCIPAL = ToDouble(P_PRINCIPAL + P_BALANCE, P_DEC_AMT_FOR)
                                If P_INT_RATE > 0 Then P_INTEREST = ToDouble(P_INTEREST - P_BALANCE, P_DEC_AMT_FOR)
                                P_BALANCE = 0
                            End If
                            Ds.Tables(1).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, sdi + i, ToDateTime(P_DATE), P_PRINCIPAL_BALANCE, P_PRINCIPAL, P_INTEREST, ToDouble(P_PRINCIPAL + P_INTEREST, P_DEC_AMT_FOR), P_BALANCE, 0, MyDayofMonthDatabase(P_RES1, P_DATE, P_PERIOD, .C_METH.Text.Trim), 0)
                        Next
                    End If
                Else
                    ' Any other payment type spreads the entered amount evenly over the term. The
                    ' opening balance and interest still start from the full balance due.
                    Dim P_PRINCIPAL_BALANCE As Double = P_BALANCE_DUE
                    Dim P_FRE As Integer = MyFrequency(P_PERIOD, P_DATE.Year)
                    Dim P1 As Double = ToDouble(.T_AMT.Text.Trim, P_DEC_AMT_FOR)
                    ' "Up To" treats the entered amount as a ceiling that includes other
                    ' schedules, e.g. 5000 with 2000 already scheduled leaves 3000.
                    If .C_PMT_TYPE_1.Text.Trim.ToUpper = "UP TO" Then P1 = ToDoubleFormat(P1 - P_PAID, P_DEC_AMT_FOR)
                    Dim P_INTEREST As Double = 0
                    Dim P_DAY As Integer
                    ' The amount left to spread, P1, shrinks each installment; the last
                    ' installment takes all of it to absorb rounding.
                    Dim P_PRINCIPAL As Double = ToDouble(P1 / P_TERM, P_DEC_AMT_FOR)
                    Dim sdi As Integer = MaxSchedule_Num * 10000
                    Ds.Tables(0).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, ToDateTime(P_DATE), L_2.Tag, P_PERIOD, .C_METH.Text.Trim, .C_PMT_TYPE_1.Text.Trim, .T_DESC.Text.Trim, P1, P_INT_RATE, 0, P_TERM, ToDouble(.T_PMT_TYPE.Text.Trim, P_DEC_AMT_FOR), 0, .C_PMT_TYPE_2.Text.Trim, .C_CAL_TYPE.Text.Trim)
                    For i As Integer = 1 To P_TERM
                        If .C_METH.Text.Trim.ToUpper = "ACCRUE DAILY" Then
                            P_DAY = DateDiff(DateInterval.Day, CType(P_RES1, Date).Date, P_DATE)
                            P_INTEREST = ToDouble(P_INT_RATE / MyDayofYear(P_DATE.Year) * P_PRINCIPAL_BALANCE / 100 * P_DAY, P_DEC_AMT_FOR)
                        Else
                            P_DAY = MyDayofMonth(.C_METH.Text.Trim, P_DATE, P_PERIOD)
                            P_INTEREST = ToDouble(P_INT_RATE / P_FRE * P_PRINCIPAL_BALANCE / 100, P_DEC_AMT_FOR)
                        End If
                        ' Here the loop starts at 1 and the date advances after each row, so the
                        ' first installment falls on the chosen date.
                        If i = P_TERM Then P_PRINCIPAL = P1
                        P1 = ToDouble(P1 - P_PRINCIPAL, P_DEC_AMT_FOR)
                        Ds.Tables(1).Rows.Add(L_1.Text.Trim, 1, MaxSchedule_Num, sdi + i, ToDateTime(P_DATE), P_PRINCIPAL_BALANCE, P_PRINCIPAL, P_INTEREST, ToDouble(P_PRINCIPAL + P_INTEREST, P_DEC_AMT_FOR), ToDouble(P_PRINCIPAL_BALANCE - P_PRINCIPAL, P_DEC_AMT_FOR), 0, MyDayofMonthDatabase(P_RES1, P_DATE, P_PERIOD, .C_METH.Text.Trim), 0)
                        P_PRINCIPAL_BALANCE = ToDouble(P_PRINCIPAL_BALANCE - P_PRINCIPAL, P_DEC_AMT_FOR)
                        P_RES1 = P_DATE
                        MyIncreaseScheduleDate(P_DATE, P_PERIOD)
                    Next
                End If
                ' The old rows of the edited schedule are deleted before the insert, so the same
                ' schedule number is not saved twice.
                If p_edit Then
                    DeleteTable("dorvolio_ar_py_sd", "var_id", "=", L_1.Text.Trim, "AND", "int_id", "=", MaxSchedule_Num)
                    DeleteTable("dorvolio_ar_py_sd_det", "var_id", "=", L_1.Text.Trim, "AND", "int_id", "=", MaxSchedule_Num)
                End If
                ' The command builder supplies the insert command for the adapter from its select;
                ' the header is saved before the detail rows.
                Dim CB As New MySqlCommandBuilder(Me.Da(0))
                Me.Da(0).Update(Me.Ds.Tables(0))
                ' Line numbers continue from the highest saved for this key, read after any
                ' deletion, e.g. a maximum of 12 and four new rows gives 13 to 16.
                P_LINE = GetTable("dorvolio_ar_py_sd_det T1", "COALESCE(MAX(T1.int_line), 0)", Nothing, {"T1.var_id", "=", L_1.Text.Trim}, Nothing, Nothing)(0)(0)
                Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                      P_LINE += 1
                                                                      r("int_line") = P_LINE
                                                                  End Sub)
                CB = New MySqlCommandBuilder(Me.Da(1))
                Me.Da(1).Update(Me.Ds.Tables(1))
                MyLog(ModuleType.AP_Payment_Schedule, ActionType.Edit, L_1.Text.Trim)
                ' Sets tin_paid_sd to 1 on the dorvolio_ar_in row for this key once a schedule is
                ' saved.
                UpdateTable("dorvolio_ar_in", {"var_id", "=", L_1.Text.Trim}, {"tin_paid_sd", 1})
                Loading_Message(MSG_TYPE.Success, MSG_KEY.Update)
                MyLoad_Detail()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Removes the header and detail rows of the last schedule in the grid, whichever cell is
    ''' selected, after the user confirms.
    ''' </summary>
    Public Sub Click_Remove()
        If IsNothing(DGV1.CurrentCell) Then Exit Sub
        If Not Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete, "last payment schedule", L_1.Text.Trim) Then Exit Sub
        Dim R As DataGridViewRow = DGV1.Rows(DGV1.RowCount - 1)
        DeleteTable("dorvolio_ar_py_sd", "var_id", "=", L_1.Text.Trim, "AND", "int_id", "=", ToDouble(R.Cells("Num").Value, 0))
        DeleteTable("dorvolio_ar_py_sd_det", "var_id", "=", L_1.Text.Trim, "AND", "int_id", "=", ToDouble(R.Cells("Num").Value, 0))
        MyLog(ModuleType.AP_Payment_Schedule, ActionType.Delete, L_1.Text.Trim)
        Loading_Message(MSG_TYPE.Success, MSG_KEY.Remove, "last payment schedule", L_1.Text.Trim)
        MyLoad_Detail()
    End Sub
    ''' <summary>
    ''' Opens the schedule report for this key and currency; it exits without opening when
    ''' MyPermission returns True.
    ''' </summary>
    Public Sub Click_Preview()
        If MyPermission(FrmRep.RAR_STS_SUM, Permission.Edit, UCase(Me.Name)) Then Exit Sub
        Dim RPT As New Rep1.RPT_PY_SD
        With RPT
            .Param.Add(L_1.Text.Trim)
            .Param.Add(L_CUR1.Text.Trim)
            .Param.Add(0)
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' GetProcedure returns four tables: grid rows in the 14-column order set in Form_Load, totals
    ''' for L_7 to L_9, configuration, and holidays. The grid is cleared first, so after an error it
    ''' stays empty and only the error message shows.
    ''' </summary>
    Public Sub MyLoad_Detail()
        Try
            Dim DS_DET As DataSet

            DGV1.Rows.Clear()
            DS_DET = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AR-PY-SD", "P2", "", "P3", L_1.Text.Trim)
            DS_DET.Tables(0).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV1.Rows.Add(r.ItemArray))
            If DS_DET.Tables(1).Rows.Count > 0 Then
                Dim R1 = DS_DET.Tables(1).Rows(0)
                L_7.Text = ToDoubleFormat(R1(0), P_DEC_AMT_FOR)
                L_8.Text = ToDoubleFormat(R1(1), P_DEC_AMT_FOR)
                L_9.Text = ToDoubleFormat(R1(2), P_DEC_AMT_FOR)
            End If
            DT_CONFIG = DS_DET.Tables(2)
            DT_HOL = DS_DET.Tables(3)
            ' Edit and Remove stay enabled only while the last schedule has no paid amount; once
            ' paid, M_PRINT keeps its current state.
            If DGV1.RowCount > 0 Then
                Dim R As DataGridViewRow = DGV1.Rows(DGV1.RowCount - 1)
                If ToDouble(R.Cells("Paid Amt").Value, P_DEC_AMT_FOR) > 0 Then
                    EnableCtrl(False, M_EDIT, M_REMOVE)
                Else : EnableCtrl(True, M_EDIT, M_REMOVE, M_PRINT)
                End If
            Else
                EnableCtrl(False, M_EDIT, M_REMOVE, M_PRINT)
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Load)
        End Try

    End Sub
    ''' <summary>
    ''' Precisions are read before the grid is set up because the column number formats are built
    ''' from them.
    ''' </summary>
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MyIcon(Me)
        Me.Top = 0

        Dim TBL_DAT As DataTable = GetTable("dorvolio_sys_decimal", "int_amt, int_rate, int_per", Nothing, {"var_id", "=", L_CUR1.Text.Trim}, Nothing, Nothing)
        If TBL_DAT.Rows.Count > 0 Then
            P_DEC_AMT_FOR = TBL_DAT(0)("int_amt")
            P_DEC_RATE = TBL_DAT(0)("int_rate")
            P_DEC_PER = TBL_DAT(0)("int_per")
        End If

        ' Column widths follow header order; the Num column is hidden but still used as the
        ' schedule key by the other methods.
        DGV1.GridHeader({"Num", "Date", "Description", "Type", "Payment Calculation Type", "Installment Period", "No. of Period (Term)", "Payment Type", "Payment (Amount or %)", "Interest Rate (p.a)", "Interest Accrual Method", "Payment Amt", "Paid Amt", "Balance Due"}, {1, 8, 25, 10, 15, 13, 13, 11, 15, 12, 16, 10, 10, 10})
        DGV1.Columns("Num").Visible = False
        DGV1.Columns("Date").DefaultCellStyle.Format = "dd-MMM-yyyy"
        DGV1.IsNumberDoubleFormatIndex = {"N" & P_DEC_RATE, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR}
        DGV1.IsNumberDoubleIndex = {9, 11, 12, 13}
        ' Only the Description column (index 2) can be edited; DGV1_CellEndEdit saves it.
        DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                    c.SortMode = DataGridViewColumnSortMode.Programmatic
                                                                    If c.Index <> 2 Then c.ReadOnly = True
                                                                End Sub)
        MyLoad_Detail()
    End Sub

    ''' <summary>
    ''' One handler serves every menu item; edit reuses Click_New in edit mode, and any other sender
    ''' closes the form.
    ''' </summary>
    Public Sub M_NEW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_EDIT.Click, M_REMOVE.Click, M_PRINT.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New(False)
        ElseIf sender Is M_EDIT Then
            Click_New(True)
        ElseIf sender Is M_REMOVE Then
            Click_Remove()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes an edited description back to the header row whose number is in cell 0 of the current
    ''' row; other columns and header cells are ignored.
    ''' </summary>
    Public Sub DGV1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellEndEdit
        If e.ColumnIndex <> 2 Or e.RowIndex = -1 Then Exit Sub
        Dim R1 As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
        UpdateTable("dorvolio_ar_py_sd", {"var_id", "=", L_1.Text.Trim, "AND", "int_id", "=", R1.Cells(0).Value}, {"var_desc", NullOK(R1.Cells(2).Value)})
    End Sub

End Class
