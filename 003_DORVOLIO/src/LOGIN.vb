Imports CustomClass

''' <summary>
''' The first window, and the one File > Logout shows again: choose a connection profile (kept in
''' DORVOLIO.xml beside the program; New adds one through MT_CONFIG, Cloud through MT_CONFIG_CLOUD),
''' a company of that server (List opens MT_COM_LIST), then the user and password. A right login
''' sets the session and opens MAIN with SYS_HOME behind and, when the user's alerts have due
''' documents, MYREMINDER.
''' </summary>
Public Class LOGIN
    Private ReadOnly SettingFile As String = IO.Path.Combine(Application.StartupPath, "DORVOLIO.xml")
    Private Setting As XElement

    ''' <summary>
    ''' Under Mono the finalizer of a form never disposed (the dialogs shown with ShowDialog) lays
    ''' out the form that owned it, whose fonts may be finalized already: GDI+ InvalidParameter
    ''' ends the program. A form once open is therefore left out of finalization.
    ''' </summary>
    Shared Sub New()
        AddHandler Application.Idle, Sub() Application.OpenForms.Cast(Of Form).ToList.ForEach(AddressOf GC.SuppressFinalize)
        Application.AddMessageFilter(New MessageBoxKeys)
    End Sub

    ''' <summary>
    ''' Under Mono a message box takes an I typed at it for its Ignore button and, having none,
    ''' fails and ends the program: the key is dropped there.
    ''' </summary>
    Private Class MessageBoxKeys
        Implements IMessageFilter
        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Dim Target As Control = Control.FromHandle(m.HWnd)
            Return m.Msg = &H102 AndAlso "Ii".Contains(ChrW(m.WParam.ToInt32)) AndAlso Target IsNot Nothing AndAlso Target.TopLevelControl IsNot Nothing AndAlso Target.TopLevelControl.GetType.Name = "MessageBoxForm"
        End Function
    End Class

    Public Sub LOGIN_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Setting = XElement.Load(SettingFile)
        ' File > Logout shows this window before MAIN closes: the profile's company list (which
        ' clears the company database) waits until MAIN's windows have closed on theirs.
        BeginInvoke(New Action(Sub() LoadProfile("")))
    End Sub

    ''' <summary>Lists the profiles of the settings file and selects Name (else the first).</summary>
    Sub LoadProfile(Name As String)
        C_PRO.Items.Clear()
        Setting.<Profile>.ToList.ForEach(Sub(P) C_PRO.Items.Add(P.@Name))
        C_PRO.SelectedIndex = Math.Max(C_PRO.FindStringExact(Name), If(C_PRO.Items.Count > 0, 0, -1))
    End Sub

    ''' <summary>
    ''' Adds the profile MT_CONFIG (New) or MT_CONFIG_CLOUD (Cloud) returns with OK; a profile of the
    ''' same name is replaced. Their boxes are Friend to Backup, so they are read by name.
    ''' </summary>
    Sub B_NEW_Click(sender As Object, e As EventArgs) Handles B_NEW.Click, B_CLOUD.Click
        ' Disposed here: under Mono a dialog left to the finalizer can end the program.
        Using Frm As Form = If(sender Is B_NEW, New Backup.MT_CONFIG, New Backup.MT_CONFIG_CLOUD)
            Dim C As Control.ControlCollection = Frm.Controls
            ' The cloud dialog's name box is disabled, so its profile gets the name Cloud.
            If sender Is B_CLOUD Then C("T_PRO_NAME").Text = "Cloud"
            If Frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim Name As String = C("T_PRO_NAME").Text.Trim
            Setting.<Profile>.Where(Function(P) P.@Name = Name).Remove()
            If sender Is B_NEW Then
                Setting.Add(<Profile Name=<%= Name %> Server=<%= C("T_IP").Text.Trim %> Port=<%= C("T_PORT").Text.Trim %> User=<%= C("T_USER").Text.Trim %> Password=<%= C("T_PWD").Text.Trim %>/>)
            Else
                Setting.Add(<Profile Name=<%= Name %> Cloud="True" Key=<%= C("T_Cloud_Key").Text.Trim %> User=<%= C("T_USER").Text.Trim %> Password=<%= C("T_PWD").Text.Trim %>/>)
            End If
            Setting.Save(SettingFile)
            LoadProfile(Name)
        End Using
    End Sub

    ''' <summary>
    ''' The chosen profile gives ConString, in the form MT_CONFIG builds it (a cloud profile on the
    ''' server of the Cloud setting), and the companies of that server.
    ''' </summary>
    Sub C_PRO_SelectedIndexChanged(sender As Object, e As EventArgs) Handles C_PRO.SelectedIndexChanged
        If C_PRO.SelectedIndex = -1 Then Exit Sub
        Dim P As XElement = Setting.<Profile>(C_PRO.SelectedIndex)
        Cloud = P.@Cloud = "True"
        Dim S As XElement = If(Cloud, Setting.<Cloud>(0), P)
        ConString = "server=" & S.@Server & "; port=" & S.@Port & ";uid=" & P.@User & ";pwd='" & P.@Password & "';CharacterSet=utf8;CheckParameters=False;UseProcedureBodies=False;convert zero datetime=True;"
        LoadCompany()
    End Sub

    ''' <summary>The active companies of dorvolio_sys_com (main database), as MT_COM_LIST keeps them.</summary>
    Sub LoadCompany()
        Custom_Database = ""
        C_COM.DataSource = Nothing
        If Not CheckConnection(ConString) Then Exit Sub
        C_COM.DisplayMember = "var_name"
        C_COM.ValueMember = "var_id"
        C_COM.DataSource = GetTable("dorvolio_sys_com T1", "T1.var_id, T1.var_name", "T1.int_line", {"T1.tin_inactive", "=", 0}, Nothing, Nothing)
    End Sub

    Sub B_COM_Click(sender As Object, e As EventArgs) Handles B_COM.Click
        If Not CheckConnection(ConString) Then MsgBox("Connection Fail.", MsgBoxStyle.Exclamation, AppMsg) : Exit Sub
        Custom_Database = ""
        Using Frm As New Backup.MT_COM_LIST
            Frm.ShowDialog()
        End Using
        LoadCompany()
    End Sub

    Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        If Not CheckConnection(ConString) Then MsgBox("Connection Fail.", MsgBoxStyle.Exclamation, AppMsg) : Exit Sub
        If C_COM.InvalidComboBox("Company") Then Exit Sub
        Custom_Database = C_COM.SelectedValue
        If Not CheckUser(T_USER.Text.Trim, T_PWD.Text.Trim) Then Exit Sub

        ' The session: edition, percent decimals of the home currency, and VAT and lot numbers as
        ' FL_SET saves them.
        Custom_Client = NullOK(Setting.@Client)
        Dim DT As DataTable = GetTable("dorvolio_mt_cur T1 INNER JOIN dorvolio_sys_decimal T2 ON T1.var_id = T2.var_id", "T2.int_per", Nothing, {"T1.tin_default", "=", 1}, Nothing, Nothing)
        If DT.Rows.Count > 0 Then P_DEC_PER_SYS = ToInt(DT.Rows(0)(0))
        DT = GetTable("dorvolio_sys_config", "var_desc", Nothing, {"var_id", "=", "DEFAULT_VAT", "AND", "var_name", "=", "TRUE"}, Nothing, Nothing)
        System_DefaultVAT = If(DT.Rows.Count > 0, ToDouble(DT.Rows(0)(0), P_DEC_PER_SYS), 0)
        System_EnableLotNumber = GetTable("dorvolio_sys_config", "var_id", Nothing, {"var_id", "=", "LOT_NUMBER", "AND", "var_name", "=", "TRUE"}, Nothing, Nothing).Rows.Count > 0
        ' A relative IMG_PATH (the seeded File\IMG_STORE) becomes that folder beside the program, made if missing.
        Dim Img As String = NullOK(GetTable("dorvolio_sys_config", "var_name", Nothing, {"var_id", "=", "IMG_PATH"}, Nothing, Nothing).Rows.Cast(Of DataRow).Select(Function(R) R(0)).FirstOrDefault)
        If Img <> "" AndAlso Not IO.Path.IsPathRooted(Img) Then UpdateTable("dorvolio_sys_config", {"var_id", "=", "IMG_PATH"}, "var_name", IO.Directory.CreateDirectory(IO.Path.Combine(Application.StartupPath, Img.Replace("\", IO.Path.DirectorySeparatorChar))).FullName)

        F = New MT.MAIN
        F.Show()
        Dim Home As New SYSMAIN.SYS_HOME With {.MdiParent = F}
        Home.Show()
        Home.WindowState = FormWindowState.Maximized
        If GetProcedure("DORVOLIO_PRO_LOAD_REMINDER", "P1", UID, "P2", 1, "P3", "").Tables(0).Rows.Count > 0 Then
            Dim Remind As New Reminder.MYREMINDER With {.MdiParent = F}
            Remind.Show()
        End If
        Close()
    End Sub

    Sub B_CANCEL_Click(sender As Object, e As EventArgs) Handles B_CANCEL.Click
        Close()
    End Sub

    ''' <summary>
    ''' True when User is an active user of the selected company and Password is his, stored as
    ''' FL_CHA_PWD stores it (MyEnc("[" &amp; user &amp; "]" &amp; password)); UID becomes that user.
    ''' Otherwise says why and returns False.
    ''' </summary>
    Public Function CheckUser(User As String, Password As String) As Boolean
        If User = "" Then
            MsgBox("The user ID cannot be blank. Please specify a user ID.", MsgBoxStyle.Exclamation, AppMsg)
            T_USER.Focus()
            Return False
        End If
        Dim DT As DataTable = GetTable("dorvolio_user T1", "T1.var_id, T1.var_pwd", Nothing, {"T1.var_id", "=", User, "AND", "T1.tin_inactive", "=", 0}, Nothing, Nothing)
        If DT.Rows.Count = 0 Then
            MsgBox("Invalid User ID.", MsgBoxStyle.Exclamation, AppMsg)
            T_USER.Focus()
            Return False
        End If
        Dim Sec As New DORVOLIOSecurity
        If Sec.MyDec(DT.Rows(0)("var_pwd")).Replace("[" & DT.Rows(0)("var_id") & "]", "") <> Password Then
            MsgBox("Invalid Password.", MsgBoxStyle.Exclamation, AppMsg)
            T_PWD.Focus()
            T_PWD.SelectAll()
            Return False
        End If
        UID = DT.Rows(0)("var_id")
        Return True
    End Function
End Class
