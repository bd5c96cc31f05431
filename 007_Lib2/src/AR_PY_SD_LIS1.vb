' Shows and maintains the payment schedule of one receivable, identified by the id in L_1.
' Form_Load first reads the currency's decimal settings. MyLoad then fills the grid, the config
' table DT_CONFIG and the holiday table DT_HOL from one stored procedure, totals the schedule and
' enables menu items according to what has been paid. Click_AutoGenenrate uses the date and
' interest helpers in this class to build header rows in Ds.Tables(0) and installment rows in
' Ds.Tables(1) from a chosen payment term, deletes the stored schedule and saves the new rows
' through the adapters in Da. Each of the other actions that can change data runs a stored
' procedure or opens a dialog, and ends by calling MyLoad again so the grid and menus match the
' database.
Imports CustomClass.CustomModule
Public Class AR_PY_SD_LIS1
    ''' <summary>
    ''' These are defaults, replaced in Form_Load when the currency has a row in dorvolio_sys_decimal.
    ''' </summary>
    Dim P_DEC_AMT_FOR As Integer = 2 'System
    ''' <summary>
    ''' P_DEC_RATE is the precision applied to interest rates read from payment terms, and P_DEC_PER
    ''' the precision for a term's amount-or-percent value; Form_Load overwrites both along with the
    ''' amount precision.
    ''' </summary>
    Dim P_DEC_RATE As Integer = 5 'System
    Dim P_DEC_PER As Integer = 5 'System

    ''' <summary>
    ''' Da(0) and Da(1) pair with Ds.Tables(0) and Ds.Tables(1). The code below treats index 0 as
    ''' the schedule header (dorvolio_ar_py_sd) and index 1 as the installment rows
    ''' (dorvolio_ar_py_sd_det), in the order the table names are passed in New.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' Only MyLoad sets these, from the second and third tables of its stored procedure. MyHoliday
    ''' and MyDayofYear filter them with Select on var_id and var_name, so neither may be called
    ''' before MyLoad has run.
    ''' </summary>
    Dim DT_CONFIG, DT_HOL As DataTable
    ''' <summary>
    ''' Passes the two schedule table names, the form key and two filter expressions to build one
    ''' adapter per table; Click_AutoGenenrate later attaches a command builder to each adapter
    ''' before calling Update.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Da = MySqlDataAdapter({"dorvolio_ar_py_sd", "dorvolio_ar_py_sd_det"}, "AR_PY_SD", {"var_id = @var_id", "int_line = @int_line"}, Ds)
    End Sub

#Region "My Function"


    ''' <summary>
    ''' Reloads everything shown on the form for the id in L_1 and decides which menu actions are
    ''' available. Any exception in the block, including a failed CDbl on L_4 or L_7, only shows the
    ''' load-error message, leaving the grid and menus as far as they got.
    ''' </summary>
    Public Sub MyLoad()
        Try
            Dim DS1 As DataSet
            ' The procedure must return three tables in a fixed order: the grid rows,
            ' configuration rows keyed by var_id, and holiday dates.
            DS1 = GetProcedure("DORVOLIO_PRO_LOAD_DETAIL", "P1", "AR-PY-SD1", "P2", "", "P3", L_1.Text.Trim)

            DGV.DataSource = DS1.Tables(0)
            DT_CONFIG = DS1.Tables(1)
            DT_HOL = DS1.Tables(2)

            ' Totals must be computed before the menu logic below, because that logic compares L_4
            ' with the principal total written to L_7.
            MySumPaymentSchedule()

            DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            ' Programmatic sort mode stops a header click from reordering rows, so the grid keeps
            ' the order the procedure returned.
            DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c) c.SortMode = DataGridViewColumnSortMode.Programmatic)

            ' These column names must match the aliases returned by DORVOLIO_PRO_LOAD_DETAIL.
            DGV.Columns.Item("Date").DefaultCellStyle.Format = "dd-MMM-yyyy"

            DGV.Columns.Item("Date").Width = 75
            DGV.Columns.Item("Status").Width = 75
            DGV.Columns.Item("Code").Visible = False

            ' Eight format strings, one for each of the eight column indices set on the next line;
            ' with two amount decimals every entry is N2.
            DGV.IsNumberDoubleFormatIndex = {"N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR), "N" & CStr(P_DEC_AMT_FOR)}

            DGV.IsNumberDoubleIndex = {2, 3, 4, 5, 6, 7, 8, 9}

            If DGV.RowCount > 0 Then
                If IsNothing((DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) ToDouble(r.Cells("Paid Amt").Value, P_DEC_AMT_FOR) > 0).FirstOrDefault())) Then
                    EnableCtrl(True, M_ADD, M_DELETE, M_AUTO, M_ROUND, M_PRINT, M_PMT, M_HISTORY)
                    M_RE_SCHEDULE.Enabled = False
                Else
                    EnableCtrl(True, M_RE_SCHEDULE, M_PRINT, M_PMT, M_HISTORY)
                    EnableCtrl(False, M_ADD, M_DELETE, M_AUTO, M_ROUND)
                    ' When every row has status fully paid (compared in lower case), there is
                    ' nothing left to re-schedule or pay, so both are turned off again.
                    If (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(r.Cells("Status").Value).ToLower = "fully paid").ToList.Count = DGV.RowCount Then
                        EnableCtrl(False, M_RE_SCHEDULE, M_PMT)
                    Else
                        EnableCtrl(True, M_RE_SCHEDULE, M_PMT)
                    End If
                    ' Rounding stays possible after payments as long as at least one row is still
                    ' unpaid.
                    If Not IsNothing((From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where NullOK(r.Cells("Status").Value).ToLower = "unpaid").FirstOrDefault()) Then
                        M_ROUND.Enabled = True
                    End If

                    ' Adding is re-enabled when the amount in L_4 exceeds the principal total in
                    ' L_7, e.g. 10,000 against 8,000.
                    If CDbl(L_4.Text.Trim) > CDbl(L_7.Text.Trim) Then
                        M_ADD.Enabled = True
                    End If
                End If

                ' With rows present, the add action opens the same dialog but is labelled as
                ' editing.
                M_ADD.Text = "Edit"

                ' Moves the current cell to column 1 of the first row whose paid amount is zero,
                ' so that row is selected when the form opens; if every row has a payment, the
                ' current cell is left as it is.
                Dim firstUnpaid As DataGridViewCell = (From r As DataGridViewRow In DGV.Rows.Cast(Of DataGridViewRow)() Where ToDouble(r.Cells("Paid Amt").Value, P_DEC_AMT_FOR) = 0 Select r.Cells(1)).FirstOrDefault()
                If Not IsNothing(firstUnpaid) Then
                    DGV.CurrentCell = firstUnpaid
                End If
            Else
                ' An empty schedule only allows adding; delete, print, re-schedule, rounding,
                ' payment and history are all disabled.
                M_ADD.Text = "Add"
                EnableCtrl(False, M_DELETE, M_PRINT, M_RE_SCHEDULE, M_ROUND, M_PMT, M_HISTORY)
                M_ADD.Enabled = True
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERR, MSG_KEY.DB_LOAD)
        End Try
    End Sub
    ''' <summary>
    ''' Returns how many payments a period makes per year, used to divide the annual rate, e.g. 12%
    ''' Monthly gives 12 / 12 = 1% per installment. Any other period name, including Daily, returns
    ''' the number of days in Year, which is 366 for a leap year.
    ''' </summary>
    Public Function MyFrequency(Period As String, Year As Integer) As Integer
        Select Case Period
            Case "Weekly" : Return 52
            Case "Bi-Weekly" : Return 26
            Case "Semi-Monthly" : Return 24
            Case "Monthly" : Return 12
            Case "Bi-Monthly" : Return 6
            Case "Quarterly" : Return 4
            Case "Semi-Annually" : Return 2
            Case "Annually" : Return 1
            Case Else : Return New Date(Year, 12, 31).DayOfYear
        End Select
    End Function
    ''' <summary>
    ''' When P1 is Accrue Daily, returns the day count of one period P3 starting at P2; otherwise
    ''' returns 1. Month-based periods take their real length, so Monthly from a date in a 30-day
    ''' month gives 30, while Semi-Monthly is always 15 days.
    ''' </summary>
    Public Function MyDayofMonth(P1 As String, P2 As Date, P3 As String) As Integer
        If P1 = "Accrue Daily" Then
            Select Case P3
                Case "Weekly" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(7))
                Case "Bi-Weekly" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(14))
                Case "Semi-Monthly" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(15))
                Case "Monthly" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(1))
                Case "Bi-Monthly" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(2))
                Case "Quarterly" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(3))
                Case "Semi-Annually" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(6))
                Case "Annually" : Return DateDiff(DateInterval.Day, P2, P2.AddYears(1))
                Case Else : Return DateDiff(DateInterval.Day, P2, P2.AddDays(1))
            End Select
        Else
            Return 1
        End If

    End Function
    ''' <summary>
    ''' Gives the day count stored with each installment row. Under Accrue Daily it is the actual
    ''' days from the previous date P1 to this date P2. Otherwise it is the length of one period P3
    ''' starting at P2, with Daily counting as 1, falling back to P1-to-P2 for an unrecognised
    ''' period such as an empty one.
    ''' </summary>
    Public Function MyDayofMonthDatabase(P1 As Date, P2 As Date, P3 As String, P4 As String) As Integer
        If P4 = "Accrue Daily" Then
            Return DateDiff(DateInterval.Day, P1, P2)
        Else
            Select Case P3
                Case "Daily" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(1))
                Case "Weekly" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(7))
                Case "Bi-Weekly" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(14))
                Case "Semi-Monthly" : Return DateDiff(DateInterval.Day, P2, P2.AddDays(15))
                Case "Monthly" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(1))
                Case "Bi-Monthly" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(2))
                Case "Quarterly" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(3))
                Case "Semi-Annually" : Return DateDiff(DateInterval.Day, P2, P2.AddMonths(6))
                Case "Annually" : Return DateDiff(DateInterval.Day, P2, P2.AddYears(1))
                Case Else : Return DateDiff(DateInterval.Day, P1, P2)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Shifts a schedule date off excluded days using DT_CONFIG. Saturday, Sunday and holidays
    ''' listed in DT_HOL are each skipped only when their TRUE flag row exists, and the direction
    ''' comes from the EXC_SD_TYPE row. Each shift restarts the loop, so the new date is checked
    ''' against all three rules again; e.g. Forward from a Saturday with both weekend days excluded
    ''' moves to Monday. With a direction other than Forward or Backward, excluded days are left as
    ''' they are.
    ''' </summary>
    Public Function MyHoliday(ScheduleDate As Date, Period As String) As Date
        Do While True
            ' The direction is looked up on every pass; without an EXC_SD_TYPE row it is treated
            ' as None, which makes no shift.
            Dim EXC_SD_TYPE As DataRow = DT_CONFIG.Select("var_id = 'EXC_SD_TYPE'").FirstOrDefault()
            Dim EXC_SD_TYPE_Name As String = If(IsNothing(EXC_SD_TYPE), "None", NullOK(EXC_SD_TYPE("var_name")))

            If DT_CONFIG.Select("var_id = 'EXC_SATURDAY' AND var_name = 'TRUE'").Count > 0 And ScheduleDate.DayOfWeek = DayOfWeek.Saturday Then
                If EXC_SD_TYPE_Name = "Forward" Then
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue Do
                ElseIf EXC_SD_TYPE_Name = "Backward" Then
                    ' Daily schedules are pushed forward even in Backward mode.
                    If Period = "Daily" Then
                        ScheduleDate = ScheduleDate.AddDays(1)
                    Else
                        ScheduleDate = ScheduleDate.AddDays(-1)
                    End If
                    Continue Do
                End If
            End If
            If DT_CONFIG.Select("var_id = 'EXC_SUNDAY' AND var_name = 'TRUE'").Count > 0 And ScheduleDate.DayOfWeek = DayOfWeek.Sunday Then
                If EXC_SD_TYPE_Name = "Forward" Then
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue Do
                ElseIf EXC_SD_TYPE_Name = "Backward" Then
                    If Period = "Daily" Then
                        ScheduleDate = ScheduleDate.AddDays(1)
                    Else
                        ScheduleDate = ScheduleDate.AddDays(-1)
                    End If
                    Continue Do
                End If
            End If
            ' The holiday lookup puts the date into the filter expression as a dd-MMM-yyyy string,
            ' so a match depends on dat_date in DT_HOL comparing equal to that text.
            If DT_CONFIG.Select("var_id = 'EXC_HOLIDAY' AND var_name = 'TRUE'").Count > 0 And DT_HOL.Select("dat_date = '" & ScheduleDate.ToString("dd-MMM-yyyy") & "'").Count > 0 Then
                If EXC_SD_TYPE_Name = "Forward" Then
                    ScheduleDate = ScheduleDate.AddDays(1)
                    Continue Do
                ElseIf EXC_SD_TYPE_Name = "Backward" Then
                    If Period = "Daily" Then
                        ScheduleDate = ScheduleDate.AddDays(1)
                    Else
                        ScheduleDate = ScheduleDate.AddDays(-1)
                    End If
                    Continue Do
                End If
            End If
            Exit Do
        Loop
        Return ScheduleDate
    End Function
    ''' <summary>
    ''' Advances ScheduleDate in place by one period; an unknown or empty period leaves it
    ''' unchanged, so a loop over installments would repeat the same date. AddMonths clamps to the
    ''' month's last day, and each step starts from the previous result, so a schedule starting on
    ''' the 31st drops to the 30th or the 28th/29th and keeps that shorter day afterwards.
    ''' </summary>
    Public Sub MyIncreaseScheduleDate(ByRef ScheduleDate As Date, Period As String)
        Select Case Period
            Case "Daily" : ScheduleDate = ScheduleDate.AddDays(1)
            Case "Weekly" : ScheduleDate = ScheduleDate.AddDays(7)
            Case "Bi-Weekly" : ScheduleDate = ScheduleDate.AddDays(14)
            Case "Semi-Monthly" : ScheduleDate = ScheduleDate.AddDays(15)
            Case "Monthly" : ScheduleDate = ScheduleDate.AddMonths(1)
            Case "Bi-Monthly" : ScheduleDate = ScheduleDate.AddMonths(2)
            Case "Quarterly" : ScheduleDate = ScheduleDate.AddMonths(3)
            Case "Semi-Annually" : ScheduleDate = ScheduleDate.AddMonths(6)
            Case "Annually" : ScheduleDate = ScheduleDate.AddYears(1)
            Case Else : ScheduleDate = ScheduleDate
        End Select
    End Sub
    ''' <summary>
    ''' Returns the day-count basis for daily interest. It is the real length of Year when DT_CONFIG
    ''' has no EXC_SD_INTEREST row or its value is ACTUAL in any case; otherwise it is the
    ''' configured number, such as 360, converted to Integer on return.
    ''' </summary>
    Public Function MyDayofYear(Year As Integer) As Integer
        Dim DT_CONFIG_SD_INT As DataRow = DT_CONFIG.Select("var_id = 'EXC_SD_INTEREST'").FirstOrDefault()

        If IsNothing(DT_CONFIG_SD_INT) Then
            Return New Date(Year, 12, 31).DayOfYear
        Else
            If NullOK(DT_CONFIG_SD_INT("var_name")).ToUpper = "ACTUAL" Then
                Return New Date(Year, 12, 31).DayOfYear
            Else
                Return ToDouble(DT_CONFIG_SD_INT("var_name"), 0)
            End If
        End If

    End Function

    ''' <summary>
    ''' Regenerates the whole schedule from a payment term chosen in the AR_PY_SD_AUTO dialog, and
    ''' does nothing unless that dialog returns OK. Only the installment table is cleared first.
    ''' Each term row then appends one header row to Ds.Tables(0) and one or more installment rows
    ''' to Ds.Tables(1), under a line number that counts the term rows from 1. The stored schedule
    ''' is deleted, the new rows are saved, and the invoice is flagged as scheduled.
    ''' </summary>
    Public Sub Click_AutoGenenrate()
        Dim Obj As New AR_PY_SD_AUTO
        With Obj
            .Param.Add(L_1.Text.Trim)

            If .ShowDialog() = DialogResult.OK Then
                ' This one amount is both the base for percentage terms (Total_ORG_AMT) and the
                ' starting balance that later term rows work from.
                Dim Total_ORG_AMT As Double = GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-PY-SD1", "P2", L_1.Text.Trim, "P3", P_DEC_AMT_FOR)
                Dim Balance_Due As Double = Total_ORG_AMT

                ' COALESCE turns null term fields into empty strings or 0, so the string
                ' comparisons and conversions below never meet DBNull; term rows are applied in
                ' the order this table returns them.
                Dim DT_TERM2 As DataTable = GetTable("dorvolio_mt_pmt_term_sd", "COALESCE(var_term_type, '') AS `var_term_type`, COALESCE(var_period, '') AS `var_period`, COALESCE(var_period_type, '') AS `var_period_type`, COALESCE(var_method, '') AS `var_method`, COALESCE(var_type, '') AS `var_type`, COALESCE(var_desc, '') AS `var_desc`, COALESCE(var_amt_per, '') AS `var_amt_per`, COALESCE(dou_type_per, 0) AS `dou_type_per`, COALESCE(dou_rate_per, 0) AS `dou_rate_per`, COALESCE(int_term, 0) AS `int_term`, COALESCE(int_period_num, 0) AS `int_period_num`, COALESCE(var_cal_type, '') AS `var_cal_type`", Nothing, {"var_id", "=", .T_TERM.Text.Trim}, Nothing, Nothing)

                Dim ScheduleDate As Date = .D_DATE.Value.Date
                Dim Int_Line As Integer

                ' Rows.Clear removes rows without marking them Deleted, so Update will not delete
                ' anything in the database. The explicit DeleteTable calls further down remove the
                ' stored schedule instead, so after saving only the new rows remain.
                Ds.Tables(1).Rows.Clear()
                DT_TERM2.Rows.Cast(Of DataRow)().ToList.ForEach(Sub(r)

                    Int_Line = Int_Line + 1

                    Dim Var_Term_Type, Var_Cal_Type, Var_Period, Var_Period_Type, Var_Method, Var_Type, Var_Amt_Per, Var_Desc As String
                    Var_Term_Type = NullOK(r("var_term_type")).Trim
                    Var_Cal_Type = NullOK(r("var_cal_type")).Trim
                    Var_Period = NullOK(r("var_period")).Trim
                    Var_Period_Type = NullOK(r("var_period_type")).Trim
                    Var_Method = NullOK(r("var_method")).Trim
                    Var_Type = NullOK(r("var_type")).Trim
                    Var_Amt_Per = NullOK(r("var_amt_per")).Trim
                    Var_Desc = NullOK(r("var_desc")).Trim
                    Dim Dou_Type_Per, Dou_Rate_Per As Double
                    Dou_Type_Per = ToDouble(r("dou_type_per"), P_DEC_PER)
                    Dou_Rate_Per = ToDouble(r("dou_rate_per"), P_DEC_RATE)
                    Dim Int_Period_Num, Int_Term As Integer
                    Int_Period_Num = ToDouble(r("int_period_num"), 0)
                    Int_Term = ToDouble(r("int_term"), 0)

                    ' Sum of every installment amount generated so far by earlier term rows; UP TO
                    ' terms subtract it to cap the cumulative total.
                    Dim Balance_Due_Line As Double = 0

                    'Check Is Non Loan
                    Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r1)
                                                                          Balance_Due_Line = ToDouble(Balance_Due_Line + r1("dou_amt"), P_DEC_AMT_FOR)
                                                                      End Sub)

                    ' Latest installment date so far, or Nothing when no installment exists yet.
                    ' In that case the date in L_3 replaces it below, and it marks the start of
                    ' the first interest period.
                    Dim Last_Sch_Date As Object = Ds.Tables(1).Rows.Cast(Of DataRow).Max(Function(r1) r1("dat_date"))

                    ' An empty period makes the term row a single installment. The due date is
                    ' then moved by Int_Period_Num units of Var_Period_Type for the next term row.
                    If UCase(Var_Period) = "" Then

                        Dim total_principal As Double = Balance_Due
                        Dim total As Double
                        Dim interest As Double
                        Dim principal As Double
                        Dim day_of_interest As Integer

                        ' A percentage of Total_ORG_AMT when var_amt_per is %, otherwise the fixed
                        ' amount in dou_type_per: 20% of 10,000 is 2,000. Under UP TO with 1,500
                        ' already scheduled, only 500 remains. REMAINING BALANCE ignores both and
                        ' takes the whole current balance.
                        total = If(Var_Amt_Per = "%", ToDouble(Total_ORG_AMT * Dou_Type_Per / 100, P_DEC_AMT_FOR), ToDouble(Dou_Type_Per, P_DEC_AMT_FOR))
                        If Var_Type.ToUpper = "UP TO" Then
                            total = CDbl(ToDoubleFormat(total - Balance_Due_Line, P_DEC_AMT_FOR))
                        ElseIf Var_Type.ToUpper = "REMAINING BALANCE" Then
                            total = Balance_Due
                        End If

                        Last_Sch_Date = If(Not IsNothing(Last_Sch_Date), CDate(Last_Sch_Date).Date, CDate(L_3.Text.Trim).Date)
                        day_of_interest = DateDiff(DateInterval.Day, CDate(Last_Sch_Date), ScheduleDate)
                        ' Simple interest on the full balance for the days since the last
                        ' installment: 12% on 10,000 for 30 days with a 365-day year gives 12 /
                        ' 365 * 10,000 / 100 * 30 = 98.63.
                        interest = ToDouble(Dou_Rate_Per / MyDayofYear(ScheduleDate.Year) * total_principal / 100 * day_of_interest, P_DEC_AMT_FOR)

                        ' Balance left after this installment; it is stored in the row's
                        ' closing-balance position, after the total due.
                        principal = ToDouble(total_principal - total, P_DEC_AMT_FOR)
                        Dim DT_IN1_DET_Code As Integer = (Int_Line * 10000)
                        With Ds.Tables(0).Rows
                            .Add(L_1.Text.Trim, 1, Int_Line, ToDateTime(ScheduleDate), L_2.Tag, Var_Period, Var_Method, Var_Type, Var_Desc, total, Dou_Rate_Per, 0.0, Int_Term, Dou_Type_Per, 0, Var_Amt_Per, Var_Cal_Type)
                        End With

                        With Ds.Tables(1).Rows
                            .Add(L_1.Text.Trim, 1, Int_Line, DT_IN1_DET_Code + 1, ToDateTime(ScheduleDate), total_principal, total, interest, ToDouble(total + interest, P_DEC_AMT_FOR), principal, 0.0, day_of_interest, 0)
                        End With

                        ' Var_Period_Type values other than Day, Week, Month and Year leave the
                        ' date unchanged for the next term row.
                        Select Case (Var_Period_Type)
                            Case "Day" : ScheduleDate = ScheduleDate.AddDays(Int_Period_Num)
                            Case "Week" : ScheduleDate = ScheduleDate.AddDays(Int_Period_Num * 7)
                            Case "Month" : ScheduleDate = ScheduleDate.AddMonths(Int_Period_Num)
                            Case "Year" : ScheduleDate = ScheduleDate.AddYears(Int_Period_Num)
                        End Select

                        Balance_Due = ToDouble(Balance_Due - total, P_DEC_AMT_FOR)
                    Else
                        'Check Is Non Re Calculate
                        If Var_Type.ToUpper = "REMAINING BALANCE" Then
                            ' With a period set, REMAINING BALANCE spreads the current balance
                            ' over Int_Term installments. Equal Principle keeps the principal part
                            ' fixed; any other calculation type keeps the total payment fixed.
                            If (Var_Cal_Type = "Equal Principle") Then
                                Dim Total_Principal As Double = Balance_Due
                                Dim Total_Principal_Sch As Double
                                Dim Total_Payment_Sch As Double
                                Dim Total_Interest_Sch As Double
                                Dim Total_Day_Interest_Sch As Integer
                                ' Frequency is fixed from the first due date's year, so a daily
                                ' period uses that year's day count for all installments.
                                Dim Frequency As Integer = MyFrequency(Var_Period, ScheduleDate.Year)
                                ' Fixed principal per installment, e.g. 12,000 over 12 terms is
                                ' 1,000; the last installment absorbs any rounding difference.
                                Total_Principal_Sch = ToDouble(Total_Principal / Int_Term, P_DEC_AMT_FOR)
                                Total_Interest_Sch = 0
                                Last_Sch_Date = If(Not IsNothing(Last_Sch_Date), CDate(Last_Sch_Date).Date, CDate(L_3.Text.Trim).Date)

                                If Var_Method = "Accrue Daily" Then
                                    Total_Day_Interest_Sch = DateDiff(DateInterval.Day, CDate(Last_Sch_Date), ScheduleDate)
                                    Total_Interest_Sch = ToDouble(Dou_Rate_Per / MyDayofYear(ScheduleDate.Year) * Total_Principal / 100 * Total_Day_Interest_Sch, P_DEC_AMT_FOR)
                                Else
                                    Total_Day_Interest_Sch = MyDayofMonth(Var_Method, ScheduleDate, Var_Period)
                                    ' Per-period interest on the current principal: 12% Monthly on
                                    ' 12,000 is 12 / 12 * 12,000 / 100 = 120. It shrinks as the
                                    ' principal falls, e.g. 110 on the second installment's
                                    ' 11,000.
                                    Total_Interest_Sch = ToDouble(Dou_Rate_Per / Frequency * Total_Principal / 100, P_DEC_AMT_FOR)
                                End If

                                ' In this branch Total_Payment_Sch holds the balance after the
                                ' installment, not a payment; it becomes the next installment's
                                ' opening principal.
                                Total_Payment_Sch = ToDouble(Total_Principal - Total_Principal_Sch, P_DEC_AMT_FOR)

                                Dim DT_IN1_DET_Code As Integer = (Int_Line * 10000)

                                With Ds.Tables(0).Rows
                                    .Add(L_1.Text.Trim, 1, Int_Line, ToDateTime(ScheduleDate), L_2.Tag, Var_Period, Var_Method, Var_Type, Var_Desc, Total_Principal, Dou_Rate_Per, 0.0, Int_Term, Dou_Type_Per, 0, Var_Amt_Per, Var_Cal_Type)
                                End With

                                With Ds.Tables(1).Rows
                                    ' The stored day count comes from MyDayofMonthDatabase, not
                                    ' from Total_Day_Interest_Sch.
                                    .Add(L_1.Text.Trim, 1, Int_Line, DT_IN1_DET_Code + 1, ToDateTime(ScheduleDate), Total_Principal, Total_Principal_Sch, Total_Interest_Sch, ToDouble(Total_Principal_Sch + Total_Interest_Sch, P_DEC_AMT_FOR), Total_Payment_Sch, 0.0, MyDayofMonthDatabase(CDate(Last_Sch_Date), ScheduleDate, Var_Period, Var_Method), 0)
                                End With

                                ' Installments 2 to Int_Term each start from the previous closing
                                ' balance and the previous due date. With Int_Term of 1 the loop
                                ' does not run and the single row keeps its computed balance.
                                For DT_IN1_DET_Line As Integer = 2 To Int_Term

                                    Total_Principal = Total_Payment_Sch
                                    Last_Sch_Date = ScheduleDate

                                    Call MyIncreaseScheduleDate(ScheduleDate, Var_Period)

                                    If Var_Method = "Accrue Daily" Then
                                        Total_Day_Interest_Sch = DateDiff(DateInterval.Day, CDate(Last_Sch_Date), ScheduleDate)
                                        Total_Interest_Sch = ToDouble(Dou_Rate_Per / MyDayofYear(ScheduleDate.Year) * Total_Principal / 100 * Total_Day_Interest_Sch, P_DEC_AMT_FOR)
                                    Else
                                        Total_Day_Interest_Sch = MyDayofMonth(Var_Method, ScheduleDate, Var_Period)
                                        Total_Interest_Sch = ToDouble(Dou_Rate_Per / Frequency * Total_Principal / 100, P_DEC_AMT_FOR)
                                    End If

                                    ' The last installment takes whatever principal remains, so
                                    ' rounding of the equal parts cannot leave a balance, and its
                                    ' closing balance is set to 0.
                                    If DT_IN1_DET_Line = Int_Term Then
                                        Total_Principal_Sch = Total_Payment_Sch
                                        Total_Payment_Sch = 0
                                    Else
                                        Total_Payment_Sch = ToDouble(Total_Principal - Total_Principal_Sch, P_DEC_AMT_FOR)
                                    End If
                                    With Ds.Tables(1).Rows
                                        .Add(L_1.Text.Trim, 1, Int_Line, DT_IN1_DET_Code + DT_IN1_DET_Line, ToDateTime(ScheduleDate), Total_Principal, Total_Principal_Sch, Total_Interest_Sch, ToDouble(Total_Principal_Sch + Total_Interest_Sch, P_DEC_AMT_FOR), Total_Payment_Sch, 0.0, MyDayofMonthDatabase(CDate(Last_Sch_Date), ScheduleDate, Var_Period, Var_Method), 0)
                                    End With
                                Next
                            Else
                                Dim Total_Principal As Double = Balance_Due
                                Dim Total_Principal_Sch As Double
                                Dim Total_Payment_Sch As Double
                                Dim Total_Interest_Sch As Double
                                Dim Total_Balance_Sch As Double
                                Dim Total_Day_Interest_Sch As Integer
                                Dim Frequency As Integer = MyFrequency(Var_Period, ScheduleDate.Year)

                                ' Pmt returns the level payment as a negative number for a
                                ' positive loan, hence the minus sign. 12,000 at 12% Monthly over
                                ' 12 terms uses a rate of 0.01 per period and gives a payment of
                                ' 1,066.19; a zero rate gives 12,000 / 12 = 1,000.
                                Total_Payment_Sch = -ToDouble(Pmt(Dou_Rate_Per / Frequency / 100, Int_Term, Total_Principal), P_DEC_AMT_FOR)

                                Total_Interest_Sch = 0

                                Last_Sch_Date = If(Not IsNothing(Last_Sch_Date), CDate(Last_Sch_Date).Date, CDate(L_3.Text.Trim).Date)
                                If Var_Method = "Accrue Daily" Then
                                    Total_Day_Interest_Sch = DateDiff(DateInterval.Day, CDate(Last_Sch_Date), ScheduleDate)
                                    Total_Interest_Sch = ToDouble(Dou_Rate_Per / MyDayofYear(ScheduleDate.Year) * Total_Principal / 100 * Total_Day_Interest_Sch, P_DEC_AMT_FOR)
                                Else
                                    Total_Day_Interest_Sch = MyDayofMonth(Var_Method, ScheduleDate, Var_Period)
                                    Total_Interest_Sch = ToDouble(Dou_Rate_Per / Frequency * Total_Principal / 100, P_DEC_AMT_FOR)
                                End If


                                ' The first principal part is the payment less its interest, e.g.
                                ' 1,066.19 - 120 = 946.19, leaving a balance of 11,053.81.
                                Total_Principal_Sch = ToDouble(Total_Payment_Sch - Total_Interest_Sch, P_DEC_AMT_FOR)

                                Total_Balance_Sch = ToDouble(Total_Principal - Total_Principal_Sch, P_DEC_AMT_FOR)
                                Dim DT_IN1_DET_Code As Integer = (Int_Line * 10000)

                                With Ds.Tables(0).Rows
                                    .Add(L_1.Text.Trim, 1, Int_Line, ToDateTime(ScheduleDate), L_2.Tag, Var_Period, Var_Method, Var_Type, Var_Desc, Total_Principal, Dou_Rate_Per, 0.0, Int_Term, Dou_Type_Per, 0, Var_Amt_Per, Var_Cal_Type)
                                End With

                                With Ds.Tables(1).Rows
                                    ' Unlike the later rows, the first row stores the fixed
                                    ' payment itself as its total, rather than principal plus
                                    ' interest.
                                    .Add(L_1.Text.Trim, 1, Int_Line, DT_IN1_DET_Code + 1, ToDateTime(ScheduleDate), Total_Principal, Total_Principal_Sch, Total_Interest_Sch, Total_Payment_Sch, Total_Balance_Sch, 0.0, MyDayofMonthDatabase(CDate(Last_Sch_Date), ScheduleDate, Var_Period, Var_Method), 0)
                                End With

                                ' Each later installment keeps the same payment; interest falls
                                ' with the balance, and principal grows by the same amount.
                                For DT_IN1_DET_Line As Integer = 2 To Int_Term

                                    Total_Principal = Total_Balance_Sch
                                    Last_Sch_Date = ScheduleDate

                                    Call MyIncreaseScheduleDate(ScheduleDate, Var_Period)

                                    If Var_Method = "Accrue Daily" Then
                                        Total_Day_Interest_Sch = DateDiff(DateInterval.Day, CDate(Last_Sch_Date), ScheduleDate)
                                        Total_Interest_Sch = ToDouble(Dou_Rate_Per / MyDayofYear(ScheduleDate.Year) * Total_Principal / 100 * Total_Day_Interest_Sch, P_DEC_AMT_FOR)
                                    Else
                                        Total_Day_Interest_Sch = MyDayofMonth(Var_Method, ScheduleDate, Var_Period)
                                        Total_Interest_Sch = ToDouble(Dou_Rate_Per / Frequency * Total_Principal / 100, P_DEC_AMT_FOR)
                                    End If

                                    Total_Principal_Sch = ToDouble(Total_Payment_Sch - Total_Interest_Sch, P_DEC_AMT_FOR)
                                    Total_Balance_Sch = ToDouble(Total_Principal - Total_Principal_Sch, P_DEC_AMT_FOR)

                                    ' The last installment moves the leftover balance into
                                    ' principal so the balance ends at exactly 0. When the rate is
                                    ' above 0, interest drops by the same amount, so principal
                                    ' plus interest still equals the fixed payment. With a zero
                                    ' rate only the principal is adjusted, and the total due with it.
                                    If DT_IN1_DET_Line = Int_Term Then
                                        Total_Principal_Sch = ToDouble(Total_Principal_Sch + Total_Balance_Sch, P_DEC_AMT_FOR)
                                        If Dou_Rate_Per > 0 Then
                                            Total_Interest_Sch = ToDouble(Total_Interest_Sch - Total_Balance_Sch, P_DEC_AMT_FOR)
                                        End If
                                        Total_Balance_Sch = 0
                                    End If

                                    With Ds.Tables(1).Rows
                                        .Add(L_1.Text.Trim, 1, Int_Line, DT_IN1_DET_Code + DT_IN1_DET_Line, ToDateTime(ScheduleDate), Total_Principal, Total_Principal_Sch, Total_Interest_Sch, ToDouble(Total_Principal_Sch + Total_Interest_Sch, P_DEC_AMT_FOR), Total_Balance_Sch, 0.0, MyDayofMonthDatabase(CDate(Last_Sch_Date), ScheduleDate, Var_Period, Var_Method), 0)
                                    End With
                                Next
                            End If

                        Else
                            ' Any other type with a period: a set amount is split into Int_Term
                            ' equal principal parts, while interest is charged on the whole
                            ' running balance. The amount is fixed or a percentage of
                            ' Total_ORG_AMT, reduced under UP TO by what earlier lines scheduled.
                            Dim Total_Principal As Double = Balance_Due
                            Dim Total_Principal_Sch As Double
                            Dim Total_Interest_Sch As Double
                            Dim Total_Day_Interest_Sch As Integer
                            Dim Frequency As Integer = MyFrequency(Var_Period, ScheduleDate.Year)
                            Dim Total_Payment_Setup As Double

                            Total_Payment_Setup = If(Var_Amt_Per = "%", ToDouble(Total_ORG_AMT * Dou_Type_Per / 100, P_DEC_AMT_FOR), ToDouble(Dou_Type_Per, P_DEC_AMT_FOR))
                            If Var_Type.ToUpper = "UP TO" Then Total_Payment_Setup = CDbl(ToDoubleFormat(Total_Payment_Setup - Balance_Due_Line, P_DEC_AMT_FOR))

                            Total_Interest_Sch = 0
                            ' Equal part per installment, e.g. 1,000 over 3 terms is 333.33; the
                            ' last installment takes the remaining 333.34.
                            Total_Principal_Sch = ToDouble(Total_Payment_Setup / Int_Term, P_DEC_AMT_FOR)

                            Dim DT_IN1_DET_Code As Integer = (Int_Line * 10000)
                            With Ds.Tables(0).Rows
                                ' The header stores the set amount before the loop starts reducing
                                ' Total_Payment_Setup.
                                .Add(L_1.Text.Trim, 1, Int_Line, ToDateTime(ScheduleDate), L_2.Tag, Var_Period, Var_Method, Var_Type, Var_Desc, Total_Payment_Setup, Dou_Rate_Per, 0.0, Int_Term, Dou_Type_Per, 0, Var_Amt_Per, Var_Cal_Type)
                            End With

                            Last_Sch_Date = If(Not IsNothing(Last_Sch_Date), CDate(Last_Sch_Date).Date, CDate(L_3.Text.Trim).Date)

                            ' This loop advances the date after each row, so ScheduleDate ends one
                            ' period past the last installment, ready for the next term row.
                            ' Balance_Due is also lowered by each principal part.
                            For DT_IN1_DET_Line As Integer = 1 To Int_Term
                                If Var_Method = "Accrue Daily" Then
                                    Total_Day_Interest_Sch = DateDiff(DateInterval.Day, CDate(Last_Sch_Date).Date, ScheduleDate)
                                    Total_Interest_Sch = ToDouble(Dou_Rate_Per / MyDayofYear(ScheduleDate.Year) * Total_Principal / 100 * Total_Day_Interest_Sch, P_DEC_AMT_FOR)
                                Else
                                    Total_Day_Interest_Sch = MyDayofMonth(Var_Method, ScheduleDate, Var_Period)
                                    Total_Interest_Sch = ToDouble(Dou_Rate_Per / Frequency * Total_Principal / 100, P_DEC_AMT_FOR)
                                End If

                                If DT_IN1_DET_Line = Int_Term Then
                                    Total_Principal_Sch = Total_Payment_Setup
                                End If
                                ' Total_Payment_Setup now counts the part of the set amount still
                                ' to be scheduled.
                                Total_Payment_Setup = ToDouble(Total_Payment_Setup - Total_Principal_Sch, P_DEC_AMT_FOR)

                                With Ds.Tables(1).Rows
                                    .Add(L_1.Text.Trim, 1, Int_Line, DT_IN1_DET_Code + DT_IN1_DET_Line, ToDateTime(ScheduleDate), Total_Principal, Total_Principal_Sch, Total_Interest_Sch, ToDouble(Total_Principal_Sch + Total_Interest_Sch, P_DEC_AMT_FOR), ToDouble(Total_Principal - Total_Principal_Sch, P_DEC_AMT_FOR), 0.0, MyDayofMonthDatabase(CDate(Last_Sch_Date), ScheduleDate, Var_Period, Var_Method), 0)
                                End With

                                Total_Principal = ToDouble(Total_Principal - Total_Principal_Sch, P_DEC_AMT_FOR)
                                Balance_Due = Total_Principal
                                Last_Sch_Date = ScheduleDate

                                Call MyIncreaseScheduleDate(ScheduleDate, Var_Period)
                            Next
                        End If

                    End If
                End Sub)

                ' The stored header and detail rows for this invoice are removed before the
                ' adapters insert the new ones.
                DeleteTable("dorvolio_ar_py_sd", "var_id", "=", L_1.Text.Trim)
                DeleteTable("dorvolio_ar_py_sd_det", "var_id", "=", L_1.Text.Trim)

                ' The command builder supplies the insert command that Update needs for the Added
                ' rows in each table.
                Dim CB2 As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
                Da(0).Update(Ds.Tables(0))
                Dim u As Integer = 0
                ' Just before saving, detail int_line values are renumbered 1, 2, 3 and so on in
                ' table order, replacing the term line number they were created with; the
                ' installment code still carries the term line.
                Ds.Tables(1).Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                      u += 1
                                                                      r("int_line") = u
                                                                  End Sub)

                CB2 = New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(1))
                Da(1).Update(Ds.Tables(1))
                MyLog(ModuleType.AR_PY_SD, ActionType.EDIT, L_1.Text.Trim)
                Loading_Message(MSG_TYPE.INF, MSG_KEY.DB_SAVE_OK)
                ' After reloading, the invoice's tin_paid_sd flag is set to 1; Click_Delete sets
                ' it back to 0.
                MyLoad()

                '====== Set AR Invoice Tag =========
                UpdateTable("dorvolio_ar_in", {"var_id", "=", L_1.Text.Trim}, {"tin_paid_sd", 1})
            End If
        End With
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then has a stored procedure rebuild the schedule at the amount
    ''' precision, logs the edit and reloads; a No answer changes nothing.
    ''' </summary>
    Public Sub Click_Regen()
        If MsgBox("Are you sure you want to regenerate payment schedule?" & vbCrLf & vbCrLf & "Note: You cannot restore the old schedule.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, AppMsg) = MsgBoxResult.Yes Then
            ExecuteProcedue("DORVOLIO_PRO_UPDATE_AR_PY_SD_REGEN", "P1", L_1.Text.Trim, "P2", P_DEC_AMT_FOR)

            MyLog(ModuleType.AR_PY_SD, ActionType.EDIT, L_1.Text.Trim)
            Loading_Message(MSG_TYPE.INF, MSG_KEY.DB_SAVE_OK)
            MyLoad()
        End If
    End Sub
    ''' <summary>
    ''' True asks for confirmation and runs the undo procedure. False opens AR_PY_SD_ROUND and
    ''' passes its C_ROUND2 choice index and the numeric value of C_ROUND1 to the rounding
    ''' procedure. Both paths log, confirm and reload only when the user goes ahead.
    ''' </summary>
    Public Sub Click_Rounding(p_undo As Boolean)
        If p_undo Then
            If Loading_Message(MSG_TYPE.MSG_YN, MSG_KEY.DELETE, "undo rounding", L_1.Text.Trim) Then
                ExecuteProcedue("DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND_UNDO", "P1", L_1.Text.Trim, "P2", 0, "P3", P_DEC_AMT_FOR)

                MyLog(ModuleType.AR_PY_SD, ActionType.EDIT, L_1.Text.Trim)
                Loading_Message(MSG_TYPE.INF, MSG_KEY.DB_SAVE_OK)
                MyLoad()
            End If

        Else
            Dim Obj As New AR_PY_SD_ROUND
            With Obj
                If .ShowDialog() = DialogResult.OK Then
                    ExecuteProcedue("DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND", "P1", L_1.Text.Trim, "P2", .C_ROUND2.SelectedIndex, "P3", P_DEC_AMT_FOR, "P4", ToDouble(.C_ROUND1.Text.Trim, 0))

                    MyLog(ModuleType.AR_PY_SD, ActionType.EDIT, L_1.Text.Trim)
                    Loading_Message(MSG_TYPE.INF, MSG_KEY.DB_SAVE_OK)
                    MyLoad()
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Adds up the grid's principal and interest columns into L_7 and L_8, and their sum into L_9;
    ''' MyLoad binds the grid before calling this.
    ''' </summary>
    Public Sub MySumPaymentSchedule()
        Dim total_interest, total_principal As Double

        DGV.Rows.Cast(Of DataGridViewRow)().ToList.ForEach(Sub(r)
                                                               total_principal = ToDouble(total_principal + r.Cells("Principal (P)").Value, P_DEC_AMT_FOR)
                                                               total_interest = ToDouble(total_interest + r.Cells("Interest (I)").Value, P_DEC_AMT_FOR)
                                                           End Sub)

        L_7.Text = ToDoubleFormat(total_principal, P_DEC_AMT_FOR)
        L_8.Text = ToDoubleFormat(total_interest, P_DEC_AMT_FOR)
        L_9.Text = ToDoubleFormat(total_principal + total_interest, P_DEC_AMT_FOR)
    End Sub

    ''' <summary>
    ''' Opens AR_PY_SD_LIS2 filled with this invoice's header values and its paid and outstanding
    ''' amounts; the grid is reloaded after the dialog closes, whatever its result.
    ''' </summary>
    Public Sub Click_Add()
        Dim Obj As New AR_PY_SD_LIS2
        ' Unlike Click_AutoGenenrate, this asks the database function for the paid amount with the
        ' AR-IN key.
        Dim P_Paid_Amount As Double = GetFunction("DORVOLIO_FUN_AP_PY_PAID", "P1", "AR-IN", "P2", L_1.Text.Trim, "P3", P_DEC_AMT_FOR)

        With Obj
            .L_1.Text = L_1.Text.Trim
            .L_2.Text = L_2.Text.Trim
            .L_2.Tag = NullOK(L_2.Tag)
            .L_3.Text = CDate(L_3.Text.Trim).ToString("dd-MMM-yyyy")
            .L_4.Text = ToDoubleFormat(L_4.Text.Trim, P_DEC_AMT_FOR)
            .L_5.Text = ToDoubleFormat(P_Paid_Amount, P_DEC_AMT_FOR)
            ' Outstanding amount is L_4 minus the paid amount, e.g. 10,000 - 2,500 = 7,500, shown
            ' in red when above zero.
            .L_6.Text = ToDoubleFormat(ToDouble(L_4.Text, P_DEC_AMT_FOR) - P_Paid_Amount, P_DEC_AMT_FOR)
            .L_7.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            .L_8.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
            .L_9.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)

            ' All six currency labels show the currency of L_CUR1.
            .L_CUR1.Text = L_CUR1.Text.Trim
            .L_CUR2.Text = L_CUR1.Text.Trim
            .L_CUR3.Text = L_CUR1.Text.Trim
            .L_CUR4.Text = L_CUR1.Text.Trim
            .L_CUR5.Text = L_CUR1.Text.Trim
            .L_CUR6.Text = L_CUR1.Text.Trim

            If ToDouble(.L_6.Text, P_DEC_AMT_FOR) > 0 Then
                .L_6.ForeColor = Color.Red
            End If

            .ShowDialog()
        End With

        MyLoad()
    End Sub
    Public Sub Click_Delete()
        If Loading_Message(MSG_TYPE.MSG_YN, MSG_KEY.DELETE, "payment schedule", L_1.Text.Trim) Then
            DeleteTable("dorvolio_ar_py_sd", "var_id", "=", L_1.Text.Trim)
            DeleteTable("dorvolio_ar_py_sd_det", "var_id", "=", L_1.Text.Trim)

            '====== Set AR Invoice Tag =========
            UpdateTable("dorvolio_ar_in", {"var_id", "=", L_1.Text.Trim}, {"tin_paid_sd", 0})

            MyLog(ModuleType.AR_PY_SD, ActionType.DEL, L_1.Text.Trim)

            Loading_Message(MSG_TYPE.INF, MSG_KEY.DELETE_OK, "payment schedule", L_1.Text.Trim)
            MyLoad()
        End If
    End Sub
    ''' <summary>
    ''' Passes the invoice id, the currency and the constant 1 to the schedule report and shows it
    ''' modally.
    ''' </summary>
    Public Sub Click_Preview()
        Dim Obj As New Rep1.RPT_PY_SD
        With Obj
            .Param.Add(L_1.Text.Trim)
            .Param.Add(L_CUR1.Text.Trim)
            .Param.Add(1)
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Shows the history report from a file under the application folder, passing the invoice id
    ''' and amount precision; Show opens it without blocking this form.
    ''' </summary>
    Public Sub Click_History()
        Dim Obj As New Rep1.CrystalView
        With Obj
            .Name = Me.Name

            .RepPath = Application.StartupPath & "\File\RPT\DORVOLIO_PY_SD_HIS.RPT"
            .Value.Add(L_1.Text.Trim)
            .Value.Add(P_DEC_AMT_FOR)
            .BringToFront()
            .Show()
        End With
    End Sub
#End Region
    ''' <summary>
    ''' The decimal settings must be read before MyLoad, because the grid formats and amount
    ''' conversions use them; a currency without a row keeps the defaults of 2, 5 and 5.
    ''' </summary>
    Public Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0


        Dim DT As DataTable
        DT = GetTable("dorvolio_sys_decimal", "int_amt, int_rate, int_per", Nothing, {"var_id", "=", L_CUR1.Text.Trim}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then
            P_DEC_AMT_FOR = DT(0).Item("int_amt")
            P_DEC_RATE = DT(0).Item("int_rate")
            P_DEC_PER = DT(0).Item("int_per")
        End If

        MyLoad()
    End Sub

    ''' <summary>
    ''' One handler for the whole menu: each item is matched by reference, and any sender not
    ''' listed, such as M_CLOSE, closes the form.
    ''' </summary>
    Public Sub M_NEW_Click(sender As Object, e As EventArgs) Handles M_ADD.Click, M_PRINT.Click, M_CLOSE.Click, M_DELETE.Click, M_AUTO.Click, M_RE_SCHEDULE.Click, M_HISTORY.Click, M_ROUND1.Click, M_ROUND2.Click, M_PMT.Click
        If sender Is M_ADD Then
            Click_Add()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_AUTO Then
            Click_AutoGenenrate()
        ElseIf sender Is M_RE_SCHEDULE Then
            Click_Regen()
        ElseIf sender Is M_ROUND1 Then
            Click_Rounding(False)
        ElseIf sender Is M_ROUND2 Then
            Click_Rounding(True)
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_HISTORY Then
            Click_History()
        ElseIf sender Is M_PMT Then
            ' Paying is refused when any row above the selected one still has status Unpaid
            ' (exact, case-sensitive match), so installments are settled in order. Otherwise
            ' DialogResult OK closes the form when it was opened as a dialog. With no selected row
            ' nothing happens.
            If DGV.SelectedRows.Count > 0 Then
                If Not IsNothing(DGV.Rows.Cast(Of DataGridViewRow).Where(Function(r1) r1.Index < DGV.SelectedRows.Item(0).Index And NullOK(r1.Cells("Status").Value) = "Unpaid").FirstOrDefault) Then
                    MsgBox("You cannot pay over step of payment schedule.", MsgBoxStyle.Exclamation, AppMsg)
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        Else
            Me.Close()
        End If
    End Sub

End Class
