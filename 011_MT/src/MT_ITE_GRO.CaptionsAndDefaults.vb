Imports CustomClass.CustomModule
Partial Public Class MT_ITE_GRO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives the controls of one additional cost (T_, L_, K_, B_ plus its id) their captions:
    ''' Txt(i) goes to Ctr(i) where both are given. A cost whose required controls (IsRequired) are not on
    ''' the form has no place here and is left out. HasCheckBox tells that the optional K_ box is there; it
    ''' takes the label's caption.
    ''' </summary>
    Private Sub SetupControl(ByVal Ctr As Object(), ByVal Txt As Object(), ByVal IsRequired As Boolean(), ByVal HasCheckBox As Boolean)
        If Enumerable.Range(0, Ctr.Length).Any(Function(i) IsRequired(i) AndAlso Ctr(i) Is Nothing) Then Exit Sub
        For i As Integer = 0 To Math.Min(Ctr.Length, Txt.Length) - 1
            If Ctr(i) IsNot Nothing AndAlso Txt(i) IsNot Nothing Then Ctr(i).Text = Txt(i)
        Next
        If HasCheckBox Then Ctr(2).Text = Txt(1)
    End Sub

    ''' <summary>
    ''' Caption of an additional cost row (id, name): "Additional COGS: Freight". Sys_AC strips the
    ''' same prefix to find the cost again.
    ''' </summary>
    Private Function GrupText(ByVal Ro As DataRow) As String
        Return "Additional COGS: " & NullOK(Ro(1))
    End Function

    ''' <summary>
    ''' One row of the company's default accounts (column "Type", then id and name in columns 1 and
    ''' 2) fills the group field of that type, so a new group starts from the defaults. COGS-AC1 to
    ''' COGS-AC5 are the additional cost accounts; a type this screen has no field for is skipped.
    ''' </summary>
    Private Sub GetAllData(ByVal r As DataRow)
        Dim Fields As New Dictionary(Of String, String) From {
            {"IC", "IC"}, {"REVENUE", "REV"}, {"REVENUE_RETURN", "REV_RET"}, {"COGS", "COGS"},
            {"COGS-AC1", "AC1"}, {"COGS-AC2", "AC2"}, {"COGS-AC3", "AC3"}, {"COGS-AC4", "AC4"}, {"COGS-AC5", "AC5"},
            {"IC-IA", "IA"}, {"IC-IU", "IU"}, {"UNEARNED_REVENUE", "UR"}, {"DEFERRED_DISCOUNT", "DD"},
            {"FA_ACCU_DEPRE", "AD"}, {"FA_DEPRE_EXP", "DE"}}
        Dim Key As String = NullOK(r.Item("Type"))
        If Not Fields.ContainsKey(Key) Then Exit Sub
        GB.Controls("T_" & Fields(Key)).Text = NullOK(r.Item(1))
        GB.Controls("T_" & Fields(Key) & "_NAME").Text = NullOK(r.Item(2))
    End Sub

    ''' <summary>
    ''' One additional cost type (id AC1 to AC5, name) names the label of its account field, as
    ''' the constructor does; the list may have changed in the general settings since.
    ''' </summary>
    Private Sub GetAllDataUser(ByVal r As DataRow)
        Dim Lbl As Control = GB.Controls("L_" & NullOK(r.Item(0)))
        If Lbl IsNot Nothing Then Lbl.Text = GrupText(r)
    End Sub
End Class
