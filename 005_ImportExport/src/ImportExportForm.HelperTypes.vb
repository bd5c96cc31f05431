''' <summary>
''' Runs a form update queued from a worker thread with BeginInvoke.
''' </summary>
Friend Delegate Sub UiCallback()

''' <summary>
''' Runs a progress-bar update queued from a worker thread with BeginInvoke.
''' </summary>
Friend Delegate Sub ProgressCallback()

''' <summary>
''' The key of a duplicate check: rows whose ItemCode values are equal fall into one group.
''' </summary>
Friend NotInheritable Class GroupKey(Of T)
    Public ReadOnly Property ItemCode As T

    Public Sub New(ByVal ItemCode As T)
        Me.ItemCode = ItemCode
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, GroupKey(Of T))
        Return other IsNot Nothing AndAlso Object.Equals(ItemCode, other.ItemCode)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return If(ItemCode Is Nothing, 0, ItemCode.GetHashCode())
    End Function
End Class

''' <summary>
''' The key of a duplicate check over two columns: both values must be equal.
''' </summary>
Friend NotInheritable Class CodePair(Of T1, T2)
    Public ReadOnly Property Code1 As T1
    Public ReadOnly Property Code2 As T2

    Public Sub New(ByVal Code1 As T1, ByVal Code2 As T2)
        Me.Code1 = Code1
        Me.Code2 = Code2
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, CodePair(Of T1, T2))
        Return other IsNot Nothing AndAlso Object.Equals(Code1, other.Code1) AndAlso Object.Equals(Code2, other.Code2)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return If(Code1 Is Nothing, 0, Code1.GetHashCode()) Xor If(Code2 Is Nothing, 0, Code2.GetHashCode() * 31)
    End Function
End Class

''' <summary>
''' One group of a duplicate check: its key (Name) and the rows that share it (NameGroup).
''' </summary>
Friend NotInheritable Class RowGroup(Of TKey, TRows)
    Public ReadOnly Property Name As TKey
    Public ReadOnly Property NameGroup As TRows

    Public Sub New(ByVal Name As TKey, ByVal NameGroup As TRows)
        Me.Name = Name
        Me.NameGroup = NameGroup
    End Sub
End Class

''' <summary>
''' One journal entry with its debit and credit totals; Grp is the entry's first row.
''' </summary>
Friend NotInheritable Class GroupTotals(Of TRow, TDebit, TCredit)
    Public ReadOnly Property Grp As TRow
    Public ReadOnly Property SumDebit As TDebit
    Public ReadOnly Property SumCredit As TCredit

    Public Sub New(ByVal Grp As TRow, ByVal SumDebit As TDebit, ByVal SumCredit As TCredit)
        Me.Grp = Grp
        Me.SumDebit = SumDebit
        Me.SumCredit = SumCredit
    End Sub
End Class
