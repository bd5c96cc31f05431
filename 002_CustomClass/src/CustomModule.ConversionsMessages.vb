Partial Public Module CustomModule

#Region "Conversions"
    ''' <summary>Text of Value; DefaultValue for Nothing and DBNull.</summary>
    Public Function NullOK(Value As Object, Optional DefaultValue As String = "") As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return DefaultValue
        Return Value.ToString
    End Function

    ''' <summary>
    ''' Number of Value (a cell, a text with thousands separators, a number); Nothing, DBNull and
    ''' text that is no number give 0. Rounded to Dec decimals, or to the system precision DefDec,
    ''' or not at all.
    ''' </summary>
    Public Function ToDouble(Value As Object, Optional Dec As Integer = -1, Optional DefDec As DefaultDecimalNumber = DefaultDecimalNumber.None) As Double
        Dim D As Double = ToDoubleNoRound(Value)
        If Dec < 0 AndAlso DefDec <> DefaultDecimalNumber.None Then Dec = SystemDecimal(DefDec)
        Return If(Dec < 0, D, Math.Round(D, Math.Min(Dec, 15), MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>ToDouble without rounding.</summary>
    Public Function ToDoubleNoRound(Value As Object, Optional Dec As Integer = -1) As Double
        If Value Is Nothing OrElse IsDBNull(Value) Then Return 0
        If TypeOf Value Is Boolean Then Return If(CBool(Value), 1, 0)
        If TypeOf Value Is TextBox Then Value = CType(Value, TextBox).Text
        Dim D As Double
        If TypeOf Value Is IConvertible AndAlso Not TypeOf Value Is String Then
            Try
                D = Convert.ToDouble(Value)
            Catch ex As Exception
                D = 0
            End Try
        ElseIf Not Double.TryParse(Value.ToString.Trim, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, D) Then
            D = 0
        End If
        ' Dec keeps digits without rounding: 1.23456 with 2 gives 1.23.
        If Dec >= 0 Then D = Math.Truncate(D * 10 ^ Dec) / 10 ^ Dec
        Return D
    End Function

    ''' <summary>Value formatted N{Dec} with thousands separators ("1,234.50"); empty gives 0. Dec may come as any number.</summary>
    Public Function ToDoubleFormat(Value As Object, Dec As Object) As String
        Dim D As Integer = ToInt(Dec)
        Return ToDouble(Value, D).ToString("N" & Math.Max(D, 0))
    End Function

    ''' <summary>ToDoubleFormat called on a number.</summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function ToDoubleFormat(Value As Double, Dec As Integer) As String
        Return ToDoubleFormat(CObj(Value), CObj(Dec))
    End Function

    ''' <summary>Typed numeric text in the default number format, "" when it is no number.</summary>
    Public Function ToDFNum(Text As String) As String
        If Not IsNumeric(NullOK(Text).Replace(",", "")) Then Return ""
        Dim D As Double = ToDouble(Text)
        Dim Dec As Integer = 0
        Dim S As String = NullOK(Text).Trim
        If S.Contains(".") Then Dec = S.Length - S.IndexOf(".") - 1
        Return D.ToString("N" & Dec)
    End Function

    ''' <summary>False for Nothing, DBNull, "" and 0; True for 1, -1, "1", "True", "TRUE".</summary>
    Public Function ToBoolean(Value As Object) As Boolean
        If Value Is Nothing OrElse IsDBNull(Value) Then Return False
        If TypeOf Value Is Boolean Then Return CBool(Value)
        Dim S As String = Value.ToString.Trim
        If S = "" Then Return False
        Dim B As Boolean
        If Boolean.TryParse(S, B) Then Return B
        Return ToDoubleNoRound(S) <> 0
    End Function

    ''' <summary>ToBoolean, for values that may be DBNull.</summary>
    Public Function NullFalse(Value As Object) As Boolean
        Return ToBoolean(Value)
    End Function

    ''' <summary>Whole number of Value (DBNull gives 0), rounded to Dec decimals first.</summary>
    Public Function ToInt(Value As Object, Optional Dec As Integer = 0, Optional DefDec As DefaultDecimalNumber = DefaultDecimalNumber.None) As Integer
        If TypeOf Value Is Boolean Then Return If(CBool(Value), -1, 0)
        Return CInt(Math.Round(ToDouble(Value, Dec, DefDec), MidpointRounding.AwayFromZero))
    End Function

    Public Function ToInteger(Value As Object) As Integer
        Return ToInt(Value)
    End Function

    ''' <summary>Text of a cell value; Nothing (not "") for Nothing and DBNull, so callers can tell an empty cell.</summary>
    Public Function NullToString(Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return Nothing
        Return Value.ToString
    End Function

    ''' <summary>ToBoolean of a cell value (a check box cell).</summary>
    Public Function NullToBoolean(Value As Object) As Boolean
        Return ToBoolean(Value)
    End Function

    ''' <summary>ToInt of a cell value (0 for Nothing and DBNull).</summary>
    Public Function NullToInteger(Value As Object) As Integer
        Return ToInt(Value)
    End Function

    ''' <summary>The number of a cell value, unrounded (0 for Nothing and DBNull).</summary>
    Public Function NullToDouble(Value As Object) As Double
        Return ToDoubleNoRound(Value)
    End Function

    Public Function NullToDecimal(Value As Object) As Decimal
        Return CDec(ToDoubleNoRound(Value))
    End Function

    ''' <summary>A date for a dat_* column: the Date itself, DBNull for an empty value.</summary>
    Public Function ToDateTime(Value As Object) As Object
        If Value Is Nothing OrElse IsDBNull(Value) OrElse Not IsDate(Value) Then Return DBNull.Value
        Return CDate(Value)
    End Function

    Private _QtyDecimal As Integer = -1
    ''' <summary>Decimals of DefaultDecimalNumber: none for Item, the home currency's int_qty for Qty.</summary>
    Private Function SystemDecimal(DefDec As DefaultDecimalNumber) As Integer
        If DefDec = DefaultDecimalNumber.Item Then Return 0
        If _QtyDecimal < 0 Then
            Dim Dt As DataTable = GetTable("dorvolio_sys_decimal T1 INNER JOIN dorvolio_mt_cur T2 ON T1.var_id = T2.var_id", "T1.int_qty", Nothing, {"T2.tin_default", "=", 1}, Nothing, Nothing)
            _QtyDecimal = If(Dt.Rows.Count = 0, 2, ToInt(Dt.Rows(0)(0)))
        End If
        Return _QtyDecimal
    End Function
#End Region

#Region "Messages"
    ''' <summary>
    ''' Shows the message of Key (a MSG_KEY or its number), filled from the texts that follow, one by
    ''' one or in one array (usually entity and id, or an error text), as the kind Type. A question
    ''' kind with a confirm key asks Yes/No and returns True for Yes; any other message returns
    ''' False. Left out, the kind follows the key and the key shows the text as it is.
    ''' </summary>
    Public Function Loading_Message(Optional Type As Object = -1, Optional Key As Object = MSG_KEY.Show, Optional Arg1 As Object = Nothing, Optional Arg2 As Object = Nothing) As Boolean
        ' A worker's message (an export's) is shown on the windows' thread, as ImportExportModule.MsgBox does: under Mono
        ' two boxes on two threads disable each other, so neither can be answered.
        Dim Owner As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault
        If Owner IsNot Nothing AndAlso Owner.InvokeRequired Then Return CBool(Owner.Invoke(New Func(Of Boolean)(Function() Loading_Message(Type, Key, Arg1, Arg2))))
        Dim A() As String = Flatten({Arg1, Arg2}).Select(Function(X) NullOK(X).Trim).ToArray
        Dim K As Integer = CInt(Key), T As Integer = CInt(Type)
        ' No kind given: the kind of the key (saved/updated information, confirm question, error text, else a warning).
        If T = -1 Then T = If(K <= 3, 1, If(K <= 4 OrElse K > 9, 3, If(K = 9, 0, 2)))
        Dim Ask As Boolean = T = 2 AndAlso K >= 5 AndAlso K <= 8
        Dim Style As MsgBoxStyle
        Select Case T
            Case 0 : Style = MsgBoxStyle.Critical
            Case 1 : Style = MsgBoxStyle.Information
            Case Else : Style = If(Ask, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, MsgBoxStyle.Exclamation)
        End Select
        ' Mono gives the focus back to no control when the box closes (.NET to the one that had it), so keys typed next went nowhere.
        Dim Had As Control = Application.OpenForms.Cast(Of Control).FirstOrDefault(Function(W) W.ContainsFocus)
        Do While Had IsNot Nothing AndAlso Not Had.Focused : Had = Had.Controls.Cast(Of Control).FirstOrDefault(Function(C) C.ContainsFocus) : Loop
        Dim Answer As MsgBoxResult = MsgBox(MessageText(CType(K, MSG_KEY), A, Ask), Style, AppMsg)
        If Had IsNot Nothing AndAlso Not Had.ContainsFocus Then Had.Focus()
        Return Ask AndAlso Answer = MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' Loading_Message called on a kind: MSG_TYPE.Warning.Loading_Message(Key, Text). The text comes
    ''' as characters, so a plain call, which needs no narrowing for the function above, never picks this one.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function Loading_Message(Type As MSG_TYPE, Key As MSG_KEY, Text As Char()) As Boolean
        Return Loading_Message(CObj(Type), CObj(Key), New String(Text))
    End Function

    ''' <summary>Text of a message key; Ask chooses the question form of the confirm keys.</summary>
    Private Function MessageText(Key As MSG_KEY, Args() As String, Ask As Boolean) As String
        Dim A As String = String.Join(" ", Args.Where(Function(X) X <> ""))
        Select Case CInt(Key)
            Case 0 : Return If(A = "", "Saved successfully.", A & " has been saved successfully.")
            Case 1 : Return If(A = "", "Deleted successfully.", A & " has been deleted successfully.")
            Case 2 : Return If(A = "", "Updated successfully.", A & " has been updated successfully.")
            Case 3 : Return If(A = "", "Completed successfully.", A & " completed successfully.")
            Case 4 : Return If(A = "", "The record already exists.", A & " already exists.")
            Case 5 : Return If(Ask, "Are you sure you want to delete " & A & "?", MessageText(MSG_KEY.Deleted_Information, Args, False))
            Case 6 : Return If(Ask, "Are you sure you want to post " & A & "?", A & " has been posted successfully.")
            Case 7 : Return If(Ask, "Are you sure you want to repost " & A & "?", A & " has been reposted successfully.")
            Case 8 : Return If(Ask, "Are you sure you want to delete the posted transaction " & A & "?", "The posted transaction " & A & " has been deleted successfully.")
            Case 10 : Return A & " does not exist anymore."
            Case 11 : Return If(A = "", "The value is invalid.", A & " is invalid.")
            Case 12 : Return If(A = "", "No data found.", "No " & A & " found.")
            Case 15 : Return If(Args.Length < 2, "The amount is more than the amount due.", "The " & Args(0) & " is more than the amount due of the " & Args(1) & " invoice.")
            Case 16 : Return If(A = "", "Please fill in the required fields.", A & " is required.")
            Case 17 : Return "There is nothing to save."
            Case 22 : Return If(A = "", "The information was not found.", A & " not found.")
            Case Else : Return If(A = "", "The operation could not be completed.", A)
        End Select
    End Function
#End Region

#Region "Permissions and log"
    Private ReadOnly RightColumns As String() = {"tin_view", "tin_add", "tin_edit", "tin_delete", "tin_preview", "tin_post", "tin_repost", "tin_delete_post", "tin_import", "tin_export"}
    Private ReadOnly RightNames As String() = {"open", "add", "edit", "delete", "preview", "post", "repost", "delete the posted transaction of", "import", "export"}

    ''' <summary>
    ''' True, after saying so, when no role of the user UID grants Right on form FormID
    ''' (dorvolio_user_per_frm), or, for FrmRep.RPT_CTRL, on report FormID (dorvolio_user_per_rep).
    ''' </summary>
    Public Function MyPermission(Kind As FrmRep, Right As Permission, FormID As String) As Boolean
        Dim Granted As DataTable
        If Kind = FrmRep.RPT_CTRL Then
            Granted = GetTable("dorvolio_user_role T1 INNER JOIN dorvolio_user_per_rep T2 ON T1.int_id = T2.int_id", "T2.int_id", Nothing,
                               {"T1.var_id", "=", UID, "AND", "T2.var_modid", "=", FormID, "AND", "T2.tin_view", "=", 1}, Nothing, Nothing)
        Else
            Granted = GetTable("dorvolio_user_role T1 INNER JOIN dorvolio_user_per_frm T2 ON T1.int_id = T2.int_id", "T2.int_id", Nothing,
                               {"T1.var_id", "=", UID, "AND", "T2.var_modid", "=", FormID, "AND", "T2." & RightColumns(CInt(Right)), "=", 1}, Nothing, Nothing)
        End If
        If Granted.Rows.Count > 0 Then Return False
        Loading_Message(MSG_TYPE.AccessDenied, MSG_KEY.Permission, "You do not have permission to " & If(Kind = FrmRep.RPT_CTRL, "preview report", RightNames(CInt(Right))) & " " & FormID & ".")
        Return True
    End Function

    ''' <summary>True, after saying so, when a role of the user has the other permission HIDE_COST.</summary>
    Public Function MyPermissionHideCost() As Boolean
        Dim Dt As DataTable = GetTable("dorvolio_user_role T1 INNER JOIN dorvolio_user_per_oth T2 ON T1.int_id = T2.int_id", "T2.int_id", Nothing,
                                       {"T1.var_id", "=", UID, "AND", "T2.var_modid", "=", "HIDE_COST", "AND", "T2.tin_allow", "=", 1}, Nothing, Nothing)
        If Dt.Rows.Count = 0 Then Return False
        Loading_Message(MSG_TYPE.AccessDenied, MSG_KEY.Permission, "You do not have permission to see the cost.")
        Return True
    End Function

    Private ReadOnly ActionNames As String() = {"Add", "Delete", "Edit", "Post", "Repost", "Delete Posted", "Change Key", "Unpost", "Reopen", "Close"}

    ''' <summary>Writes a row of the user log: time, user, action, module (form id) and entry no.</summary>
    Public Sub MyLog([Module] As ModuleType, Action As ActionType, EntryNo As String)
        InsertTable("dorvolio_user_log", "dat_date", Now, "var_uid", UID, "var_action", ActionNames(CInt(Action)), "var_modid", ModuleForms(CInt([Module])), "var_id", EntryNo)
    End Sub
#End Region

#Region "Forms and files"
    ''' <summary>The open MDI child of F named Name (the one tagged Tag when several are), or Nothing.</summary>
    Public Function GetChild(Name As String, Tag As Object) As Form
        Dim Main As Form = TryCast(F, Form)
        If Main Is Nothing Then Return Nothing
        Dim Found = Main.MdiChildren.Where(Function(C) String.Equals(C.Name, Name, StringComparison.OrdinalIgnoreCase)).ToList
        Return If(Found.FirstOrDefault(Function(C) NullOK(C.Tag) = NullOK(Tag)), Found.FirstOrDefault)
    End Function

    ''' <summary>Gives Frm the window icon of the main window, or of File\IMG\SYS_MENU\ICON.ICO.</summary>
    Public Sub MyIcon(Frm As Form)
        Dim Main As Form = TryCast(F, Form)
        If Main IsNot Nothing AndAlso Main IsNot Frm AndAlso Main.Icon IsNot Nothing Then
            Frm.Icon = Main.Icon
        ElseIf FileExists(Application.StartupPath & "\File\IMG\SYS_MENU\ICON.ICO") Then
            Frm.Icon = New Icon(LocalPath(Application.StartupPath & "\File\IMG\SYS_MENU\ICON.ICO"))
        End If
    End Sub

    ''' <summary>The path with the separators of this system ("\" in the program's paths).</summary>
    Private Function LocalPath(Path As String) As String
        Return NullOK(Path).Replace("\"c, IO.Path.DirectorySeparatorChar).Replace("/"c, IO.Path.DirectorySeparatorChar)
    End Function

    Public Function FileExists(Path As String) As Boolean
        Return IO.File.Exists(LocalPath(Path))
    End Function

    Public Function DirectoryExists(Path As String) As Boolean
        Return IO.Directory.Exists(LocalPath(Path))
    End Function

    ''' <summary>
    ''' A copy of the image in the file, so the file stays unlocked. A missing file gives a blank
    ''' (transparent) picture of its own, so MyPage's dots still differ by reference.
    ''' </summary>
    Public Function SafeImageFromFile(Path As String) As Bitmap
        If Not FileExists(Path) Then Return New Bitmap(1, 1)
        Using S As New IO.FileStream(LocalPath(Path), IO.FileMode.Open, IO.FileAccess.Read), Img As Image = Image.FromStream(S)
            Return New Bitmap(Img)
        End Using
    End Function

    ''' <summary>
    ''' Shows on Menu how many files are attached to the document in File\ATTACH\Key (the folder
    ''' MT_UPLOAD fills): the count as its image and, with the document status, as its tooltip.
    ''' </summary>
    Public Sub MyAttachFile(Key As String, Optional Status As String = "", Optional Menu As ToolStripMenuItem = Nothing)
        If Menu Is Nothing Then Exit Sub
        Dim Folder As String = LocalPath(Application.StartupPath & "\File\ATTACH\" & Key)
        Dim Count As Integer = If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder).Length, 0)
        Menu.ToolTipText = Count & " file(s) attached" & If(NullOK(Status) = "", "", " (" & Status & ")")
        If Count = 0 Then Menu.Image = Nothing : Exit Sub
        Dim Bmp As New Bitmap(16, 16)
        Using G As Graphics = Graphics.FromImage(Bmp), Fnt As New Font("Arial", 7.0!, FontStyle.Bold)
            G.FillEllipse(Brushes.SteelBlue, 0, 0, 15, 15)
            G.DrawString(If(Count > 9, "9+", Count.ToString), Fnt, Brushes.White, New RectangleF(0, 0, 16, 16), New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        End Using
        Menu.Image = Bmp
    End Sub
#End Region

End Module
