Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class MT_ITE


    ''' <summary>
    ''' Class-level Dim fields are Private but shared by every partial part of MT_ITE.
    ''' </summary>
    Dim TableName As String
    Dim Field, OrderBy As String
    ''' <summary>
    ''' Arrays declared without a size stay Nothing until ReDim or assignment.
    ''' </summary>
    Dim Cond() As Object
    Dim Ctr() As Control
    Dim UploadFile As Boolean
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
End Class
