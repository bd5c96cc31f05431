Imports CustomClass.CustomModule

Public Class MT_CHA_KEY

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        Param = New List(Of String)()

    End Sub

#Region "Form properties"

    Public Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Top = 0

        MyIcon(Me)

    End Sub

#End Region

#Region "Form buttons"

    Public Sub OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click

        If MyPermission(FrmRep.All, Permission.A, "MT_ITE") = True Then
            ' Only the end of this handler sets DialogResult OK; None keeps the dialog open after a
            ' failed check.
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        'Controllo che i campi non siano vuoti
        If T_OLD_ID.Text.Trim = "" Or T_NEW_ID.Text.Trim = "" Then
            MsgBox("The new code or old code cannot be blank.", MsgBoxStyle.Exclamation, AppMsg)
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        'Controllo che i nuovi valori siano diversi da quelli vecchi
        If T_OLD_ID.Text.Trim.ToLower = T_NEW_ID.Text.Trim.ToLower Then
            ' Case and surrounding spaces are ignored, so "AB1 " and "ab1" count as the same code.
            MsgBox("The new code and old code cannot be the same.", MsgBoxStyle.Exclamation, AppMsg)
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        'Controllo che il codice da cambiare sia presente nel DB
        If Not Exist(Param(0), "var_id", {"var_id", "=", T_OLD_ID.Text.Trim}, {"old code", T_OLD_ID.Text.Trim}, False) Then
            MsgBox("Invalid Old Code.", MsgBoxStyle.Exclamation, AppMsg)
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        'Controllo che il nuovo codice non sia già presente nel DB
        If Exist(Param(0), "var_id", {"var_id", "=", T_NEW_ID.Text.Trim}, {"new code", T_NEW_ID.Text.Trim}, True) Then
            T_NEW_ID.Focus()
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        ExecuteProcedue("DORVOLIO_PRO_UPDATE_KEY", {"P1", Custom_Database, "P2", Param(1), "P3", T_NEW_ID.Text.Trim, "P4", T_OLD_ID.Text.Trim})

        MsgBox("Your code was successfully changed.", MsgBoxStyle.Information, AppMsg)

        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The caller must fill at least two entries before OK is clicked: Param(0) goes to both Exist
    ''' checks and Param(1) to the procedure.
    ''' </summary>
    Public Property Param As List(Of String)

#End Region

End Class
