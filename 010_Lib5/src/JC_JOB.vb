Imports CustomClass.CustomModule
' Compiled into the program (DORVOLIO.vbproj), not into Lib5.csproj: CrystalView opens Lib5.JC_JOB
' from the program, which cannot reference Lib5.dll. Its detail list, the C# JC_JPL_HIS of Lib5.dll,
' is made by name with CreateObject from the program folder.
Namespace Global.Lib5

    ''' <summary>
    ''' Jobs of dorvolio_jc_job, one at a time (First/Previous/Next/Last), and the documents charged
    ''' to the job shown (Job Details).
    ''' </summary>
    Public Class JC_JOB

        Dim TableName As String = "dorvolio_jc_job T1"
        Dim Field As String = "T1.var_id, COALESCE(T1.var_name, ''), COALESCE(T1.var_desc, ''), COALESCE(T1.var_status, ''), T1.dat_date"
        Dim OrderBy As String = "T1.var_id"
        Dim Ctr() As Control

        Public Sub New()
            InitializeComponent()
            ' One control per column of Field, in the same order.
            Ctr = {T_ID, T_NAME, T_DESC, L_STATUS, D_DATE}
        End Sub

        Private Sub JC_JOB_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            MyIcon(Me)
            Me.Top = 0
        End Sub

        ''' <summary>The position is kept in ARR_INDEX(39), which callers set before clicking B_N.</summary>
        Public Sub Pagination_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
            Try
                If sender Is B_F Then
                    MOVE_F(TableName, Field, OrderBy, 39, Ctr, Nothing)
                ElseIf sender Is B_P Then
                    MOVE_P(TableName, Field, OrderBy, 39, Ctr, Nothing)
                ElseIf sender Is B_N Then
                    MOVE_N(TableName, Field, OrderBy, 39, Ctr, Nothing)
                Else
                    MOVE_L(TableName, Field, OrderBy, 39, Ctr, Nothing)
                End If
                M_DETAIL.Enabled = T_ID.Text.Trim <> ""
            Catch ex As Exception
                Loading_Message(MSG_TYPE.ERR, MSG_KEY.SYSTEM, ex.Message)
            End Try
        End Sub

        Public Sub Menu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles M_DETAIL.Click, M_CLOSE.Click
            If sender Is M_DETAIL Then
                ' JC_JPL_HIS reads Param(0) job, Param(1) module and Param(2) type when it loads.
                Dim DG As Object = CreateObject("Lib5.JC_JPL_HIS")
                DG.Param.Add(T_ID.Text.Trim)
                DG.Param.Add("JC-JOB")
                DG.Param.Add("")
                DG.ShowDialog()
            Else
                Me.Close()
            End If
        End Sub

    End Class

End Namespace
