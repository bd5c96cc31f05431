Partial Public Module CustomModule

#Region "Option fields"
    ' The user-defined fields of the masters: dorvolio_mt_of defines them (a flag per master puts a
    ' field on its "Additional Information" page), dorvolio_mt_of_list holds the items of a LIST
    ' field and dorvolio_mt_of_value the value of a record (var_modid = the master's form id,
    ' var_num = the record id). The input of field N is the control "T_N" of the page.

    ''' <summary>The form id of a master (MT_CUS, MT_EMP, MT_VEN, MT_ITE).</summary>
    Private Function OptionForm(Form As FIELD_FORM) As String
        Return ModuleForms(CInt(Form))
    End Function

    ''' <summary>Active fields of the master: int_id, name, type, parent type, required; in int_sortor order.</summary>
    Private Function OptionFields(Form As FIELD_FORM) As DataTable
        Dim Flag As String = {"tin_cus", "tin_emp", "tin_ven", "tin_ite"}(Array.IndexOf({"MT_CUS", "MT_EMP", "MT_VEN", "MT_ITE"}, OptionForm(Form)))
        Return GetTable("dorvolio_mt_of", "int_id, COALESCE(var_name, ''), UPPER(COALESCE(var_type, 'TEXT')), UPPER(COALESCE(var_par_type, '')), COALESCE(tin_required, 0)", "int_sortor, int_id",
                        {Flag, "=", 1, "AND", "COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
    End Function

    ''' <summary>The inputs of the option fields on Page.</summary>
    Private Function OptionBoxes(Page As TabPage) As List(Of Control)
        Return Page.Controls.Cast(Of Control).Where(Function(C) C.Name.StartsWith("T_") AndAlso C.Tag IsNot Nothing).ToList
    End Function

    ''' <summary>The value of an input as stored: dates as yyyy-MM-dd HH:mm:ss, "" when empty.</summary>
    Private Function OptionValue(C As Control) As String
        If TypeOf C Is DateTimePicker Then
            Dim D As DateTimePicker = CType(C, DateTimePicker)
            Return If(D.Checked, D.Value.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), "")
        End If
        Return C.Text.Trim
    End Function

    Private Sub SetOptionValue(C As Control, Value As String)
        If TypeOf C Is DateTimePicker Then
            Dim D As DateTimePicker = CType(C, DateTimePicker)
            D.Checked = IsDate(Value)
            If IsDate(Value) Then D.Value = CDate(Value)
        ElseIf TypeOf C Is ComboBox Then
            Dim B As ComboBox = CType(C, ComboBox)
            If Value <> "" AndAlso B.FindStringExact(Value) < 0 Then B.Items.Add(Value)
            B.SelectedIndex = If(Value = "", -1, B.FindStringExact(Value))
        Else
            C.Text = Value
        End If
    End Sub

    ''' <summary>
    ''' Builds on Page a caption and an input for each option field of the master (items when none
    ''' is given): a text box (digits only for NUMBER), a date/time picker that may stay unticked,
    ''' or a list of the field's items (LIST) or of the ids of a master (PARENT LIST: ITEM,
    ''' CUSTOMER, EMPLOYEE or VENDOR). A required field's caption ends with " *".
    ''' </summary>
    Public Sub LoadOptionField(Page As TabPage, Optional Form As FIELD_FORM = FIELD_FORM.MT_ITE_OP)
        Page.Controls.Clear()
        Dim Top As Integer = 12
        For Each R As DataRow In OptionFields(Form).Rows
            Dim Box As Control
            Select Case NullOK(R(2))
                Case "DATE", "TIME", "DATE TIME"
                    Box = New DateTimePicker With {.ShowCheckBox = True, .Checked = False, .Format = DateTimePickerFormat.Custom,
                        .CustomFormat = If(NullOK(R(2)) = "DATE", "dd-MMM-yyyy", If(NullOK(R(2)) = "TIME", "hh:mm:ss tt", "dd-MMM-yyyy hh:mm:ss tt"))}
                Case "LIST", "PARENT LIST"
                    Dim B As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                    Dim Items As DataTable
                    If NullOK(R(2)) = "LIST" Then
                        Items = GetTable("dorvolio_mt_of_list", "var_value", "int_line", {"int_id", "=", R(0)}, Nothing, Nothing)
                    Else
                        Dim Master As String = {"dorvolio_mt_ite", "dorvolio_mt_cus", "dorvolio_mt_emp", "dorvolio_mt_ven"}(Math.Max(0, Array.IndexOf({"ITEM", "CUSTOMER", "EMPLOYEE", "VENDOR"}, NullOK(R(3)))))
                        Items = GetTable(Master, "var_id", "var_id", {"COALESCE(tin_inactive, 0)", "=", 0}, Nothing, Nothing)
                    End If
                    For Each V As DataRow In Items.Rows
                        B.Items.Add(NullOK(V(0)))
                    Next
                    Box = B
                Case Else
                    Box = New TextBox
                    If NullOK(R(2)) = "NUMBER" Then AddHandler Box.KeyPress, Sub(s, e) DoubleInput(e, s)
            End Select
            Box.Name = "T_" & NullOK(R(0))
            Box.Tag = R(0)
            Box.SetBounds(180, Top, 260, 22)
            Page.Controls.Add(New Label With {.Name = "L_" & NullOK(R(0)), .Text = NullOK(R(1)) & If(ToBoolean(R(4)), " *", ""), .AutoSize = True, .Location = New Point(12, Top + 3)})
            Page.Controls.Add(Box)
            Top += 30
        Next
    End Sub

    ''' <summary>Empties the option fields on Page.</summary>
    Public Sub ClearValueOptionalField(Page As TabPage)
        For Each C As Control In OptionBoxes(Page)
            SetOptionValue(C, "")
        Next
    End Sub

    ''' <summary>Shows on Page the option values of record RecordID of the master.</summary>
    Public Sub LoadOptionFieldValue(Page As TabPage, Form As FIELD_FORM, RecordID As String)
        ClearValueOptionalField(Page)
        For Each R As DataRow In GetTable("dorvolio_mt_of_value", "int_id, COALESCE(var_value, '')", Nothing, {"var_modid", "=", OptionForm(Form), "AND", "var_num", "=", RecordID}, Nothing, Nothing).Rows
            Dim C As Control = Page.Controls("T_" & NullOK(R(0)))
            If C IsNot Nothing Then SetOptionValue(C, NullOK(R(1)))
        Next
    End Sub

    ''' <summary>True, after saying so and showing it, when a required option field of the master is empty on Page.</summary>
    Public Function CheckRequireOptionField(Page As TabPage, Form As FIELD_FORM) As Boolean
        For Each R As DataRow In OptionFields(Form).Rows
            Dim C As Control = Page.Controls("T_" & NullOK(R(0)))
            If Not ToBoolean(R(4)) OrElse C Is Nothing OrElse OptionValue(C) <> "" Then Continue For
            If TypeOf Page.Parent Is TabControl Then CType(Page.Parent, TabControl).SelectedTab = Page
            Loading_Message(MSG_TYPE.MsgRequire, MSG_KEY.Required, NullOK(R(1)))
            C.Focus()
            Return True
        Next
        Return False
    End Function

    ''' <summary>Replaces the option values of record RecordID of the master with the filled fields of Page.</summary>
    Public Sub SaveOptionField(Page As TabPage, Form As FIELD_FORM, RecordID As String)
        DeleteOptionFieldValue(Form, RecordID)
        For Each C As Control In OptionBoxes(Page)
            If OptionValue(C) <> "" Then InsertTable("dorvolio_mt_of_value", "int_id", C.Tag, "var_modid", OptionForm(Form), "var_num", RecordID, "var_value", OptionValue(C))
        Next
    End Sub

    ''' <summary>Deletes the option values of record RecordID of the master.</summary>
    Public Sub DeleteOptionFieldValue(Form As FIELD_FORM, RecordID As String)
        DeleteTable("dorvolio_mt_of_value", "var_modid", "=", OptionForm(Form), "AND", "var_num", "=", RecordID)
    End Sub
#End Region

#Region "Sales documents"
    ''' <summary>The employee (id, name) linked to the user UID by dorvolio_user.var_empid, if any.</summary>
    Private Function UserEmployee() As DataTable
        Return GetTable("dorvolio_user T1 INNER JOIN dorvolio_mt_emp T2 ON T1.var_empid = T2.var_id", "T2.var_id, COALESCE(T2.var_name, '')", Nothing, {"T1.var_id", "=", UID}, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Puts the employee linked to the user in the id and name boxes of a new document (two boxes
    ''' or one array of them); a user linked to no employee leaves them as they are.
    ''' </summary>
    Public Sub MyLoadEmployee(Boxes As Object, Optional NameBox As TextBox = Nothing)
        Dim B As List(Of Object) = Flatten({Boxes, NameBox})
        Dim Dt As DataTable = UserEmployee()
        If Dt.Rows.Count = 0 Then Exit Sub
        B(0).Text = NullOK(Dt.Rows(0)(0))
        If B.Count > 1 Then B(1).Text = NullOK(Dt.Rows(0)(1))
    End Sub

    ''' <summary>True, after saying so, when the user is linked to an employee other than EmpID (a linked user sells only as that employee).</summary>
    Public Function MyCheckEmployee(EmpID As String) As Boolean
        Dim Dt As DataTable = UserEmployee()
        If Dt.Rows.Count = 0 OrElse String.Equals(NullOK(Dt.Rows(0)(0)), NullOK(EmpID).Trim, StringComparison.OrdinalIgnoreCase) Then Return False
        Loading_Message(MSG_TYPE.AccessDenied, MSG_KEY.Permission, "The user " & UID & " may only use the employee " & NullOK(Dt.Rows(0)(0)) & ".")
        Return True
    End Function

    ''' <summary>
    ''' Shows the stock on hand of item ItemID in unit UomID (dorvolio_sl_ic_batch holds it in the
    ''' base unit; dorvolio_mt_ite_uom.dou_con is the base quantity of one unit) in four labels,
    ''' given apart or in one array: the location, the all-locations caption, the quantity at the
    ''' location and at all locations.
    ''' </summary>
    Public Sub MyLoadQOH(LocID As String, ItemID As String, UomID As String, ParamArray Targets() As Object)
        Dim L As List(Of Object) = Flatten(Targets)
        Dim Con As DataTable = GetTable("dorvolio_mt_ite_uom", "COALESCE(dou_con, 1)", Nothing, {"var_id", "=", NullOK(ItemID), "AND", "var_uomid", "=", NullOK(UomID)}, Nothing, Nothing)
        Dim Per As Double = If(Con.Rows.Count = 0 OrElse ToDouble(Con.Rows(0)(0)) = 0, 1, ToDouble(Con.Rows(0)(0)))
        Dim AtLoc As Object = GetTable("dorvolio_sl_ic_batch", "COALESCE(SUM(dou_qty), 0)", Nothing, {"var_itemid", "=", NullOK(ItemID), "AND", "var_locid", "=", NullOK(LocID)}, Nothing, Nothing).Rows(0)(0)
        Dim AtAll As Object = GetTable("dorvolio_sl_ic_batch", "COALESCE(SUM(dou_qty), 0)", Nothing, {"var_itemid", "=", NullOK(ItemID)}, Nothing, Nothing).Rows(0)(0)
        Dim Dec As Integer = SystemDecimal(DefaultDecimalNumber.Qty)
        L(0).Text = If(NullOK(LocID) = "", "Location", LocID)
        L(1).Text = "All Locations"
        L(2).Text = ToDoubleFormat(ToDoubleNoRound(AtLoc) / Per, Dec)
        L(3).Text = ToDoubleFormat(ToDoubleNoRound(AtAll) / Per, Dec)
    End Sub
#End Region

#Region "POS"
    ''' <summary>
    ''' The captions of the selected language for the last form given to Load_Language:
    ''' Tables(0) its controls, Tables(1) its grid columns; columns Keyword (the control or column
    ''' name) and var_id (the caption).
    ''' </summary>
    Public DS_LANG As New DataSet

    ''' <summary>
    ''' Loads into DS_LANG the captions of form Frm (by its Name) in the language of the setting
    ''' LANGUAGE (dorvolio_sys_lang) and gives them to its controls and grid columns; captions
    ''' that are missing or empty leave the English text.
    ''' </summary>
    Public Sub Load_Language(Frm As Form)
        Dim Lang As String = SysConfig("LANGUAGE")
        DS_LANG = New DataSet
        For Kind As Integer = 0 To 1
            DS_LANG.Tables.Add(GetTable("dorvolio_sys_lang", "var_keyword AS Keyword, COALESCE(var_text, '') AS var_id", Nothing,
                                        {"var_lang", "=", Lang, "AND", "var_form", "=", Frm.Name, "AND", "int_type", "=", Kind}, Nothing, Nothing).Copy) : DS_LANG.Tables(Kind).TableName = "T" & Kind
        Next
        Dim Caption = Function(Kind As Integer, Key As String) DS_LANG.Tables(Kind).Rows.Cast(Of DataRow).Where(Function(R) NullOK(R("Keyword")) = Key AndAlso NullOK(R("var_id")) <> "").Select(Function(R) NullOK(R("var_id"))).FirstOrDefault
        If Caption(0, Frm.Name) IsNot Nothing Then Frm.Text = Caption(0, Frm.Name)
        Dim Pending As New Stack(Of Control)(Frm.Controls.Cast(Of Control))
        While Pending.Count > 0
            Dim C As Control = Pending.Pop
            If Caption(0, C.Name) IsNot Nothing Then C.Text = Caption(0, C.Name)
            If TypeOf C Is DataGridView Then
                For Each Col As DataGridViewColumn In CType(C, DataGridView).Columns
                    If Caption(1, Col.Name) IsNot Nothing Then Col.HeaderText = Caption(1, Col.Name)
                Next
            End If
            For Each Child As Control In C.Controls
                Pending.Push(Child)
            Next
        End While
    End Sub

    ''' <summary>The letter keys of the POS touch keyboard (QWERTY), with digits, Back, Enter and Space.</summary>
    Public Function CreateDefaultKeyboard() As DevComponents.DotNetBar.Keyboard.Keyboard
        Dim K As New DevComponents.DotNetBar.Keyboard.Keyboard
        K.Rows.Add({"1", "2", "3", "4", "5", "6", "7", "8", "9", "0", DevComponents.DotNetBar.Keyboard.Keyboard.BackKey})
        K.Rows.Add({"Q", "W", "E", "R", "T", "Y", "U", "I", "O", "P", "-"})
        K.Rows.Add({"A", "S", "D", "F", "G", "H", "J", "K", "L", DevComponents.DotNetBar.Keyboard.Keyboard.EnterKey})
        K.Rows.Add({"Z", "X", "C", "V", "B", "N", "M", ",", ".", "@"})
        K.Rows.Add({DevComponents.DotNetBar.Keyboard.Keyboard.SpaceKey})
        Return K
    End Function
#End Region

End Module
