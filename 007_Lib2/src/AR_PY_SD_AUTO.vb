' A dialog that loads a record's date and term using the id in Param(0), offers a term lookup, and
' accepts only dates on or after the loaded date.
Imports CustomClass
Imports CustomClass.CustomModule

Public Class AR_PY_SD_AUTO

    ''' <summary>
    ''' The caller must add the record id to Param before the form loads, because Load reads
    ''' Param.Item(0).
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Param = New List(Of Object)

    End Sub

    ''' <summary>
    ''' Holds the date loaded from the record. B_OK_Click uses it as the earliest date it will
    ''' accept.
    ''' </summary>
    Private P_DATE As Date

    Public Sub AR_IN_SCH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MyIcon(Me)

        Me.Top = 0

        With Me

            ' COALESCE turns a null term into an empty string, so T_TERM.Text always receives a
            ' string.
            Dim DT As DataTable = GetTable("dorvolio_ar_in", "DATE(dat_date), COALESCE(var_term, '')", Nothing, {"var_id", "=", Param.Item(0)}, Nothing, Nothing)

            ' If no row matches, P_DATE keeps Date's default value, so any chosen date passes the
            ' check in B_OK_Click.
            If DT.Rows.Count > 0 Then

                D_DATE.Value = DT(0)(0)
                P_DATE = DT(0)(0)
                T_TERM.Text = DT(0)(1)

            End If

        End With
    End Sub

    Public Sub B_TERM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_TERM.Click
        With New DIALOG
            .Pro_AddNew = True
            .Pro_ProcedureName = "DORVOLIO_PRO_DIALOG_MT_PMT_TERM"
            .Pro_Param.Add(T_TERM.Text.Trim)
            .Pro_Param.Add("TRUE")
            .ShowDialog()
            Select Case .DialogResult
                Case Windows.Forms.DialogResult.OK
                    ' The first cell of the selected row becomes the term.
                    With .dgv.SelectedRows(0)
                        T_TERM.Text = .Cells(0).Value
                    End With
            End Select
        End With
    End Sub

    Public Sub B_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        With Me

            ' Both values are dates without a time. For example, with a loaded date of 10-Mar,
            ' 9-Mar is rejected and 10-Mar is accepted.
            If D_DATE.Value.Date < P_DATE Then
                MsgBox("The next payment date must occur on or after invoice date of " & P_DATE.ToString("dd-MMM-yyyy") & ".", MsgBoxStyle.Exclamation, AppMsg)
                D_DATE.Focus()
                ' None keeps the dialog open so the date can be corrected.
                .DialogResult = Windows.Forms.DialogResult.None
            Else
                .DialogResult = Windows.Forms.DialogResult.OK
            End If

        End With
    End Sub

    Public Property Param As List(Of Object)

End Class
