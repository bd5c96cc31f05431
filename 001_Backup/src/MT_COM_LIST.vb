Imports CustomClass.CustomModule
Imports CustomClass
Imports MySql.Data.MySqlClient
Public Class MT_COM_LIST
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With DGV1
            ' The header order must match the query column order, because each row is added by
            ' position from ItemArray: var_id, var_name, tin_inactive.
            Call GridHeader(DGV1, {"Database", "Company Name", "Inactive"}, {15, 10, 6},
                            {"Inactive"}, {ColumnType.CheckBox}, Nothing)
            DGV1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ' Column 0 holds the database id, which the edit and inactive updates use as the row
            ' key.
            DGV1.Columns(0).Visible = False
            DGV1.Columns(1).ReadOnly = True

            Dim dt As DataTable
            dt = GetTable("dorvolio_sys_com T1",
                          "T1.var_id, " & _
                          "T1.var_name, " & _
                          "T1.tin_inactive", _
                          "T1.int_line")
            dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                        DGV1.Rows.Add(r.ItemArray)
                                                    End Sub)
        End With

        ' Skipped without a connection, so ServerMac is never filled and New reports a socket
        ' error.
        If CheckConnection(ConString) Then
            Dim dt As DataTable
            dt = GetTable("dorvolio_configmac T1", _
                          "T1.ServerIP, " & _
                          "T1.ServerPort")
            If dt.Rows.Count > 0 Then
                SocketIP = dt.Rows(0).Item("ServerIP").ToString
                SocketPort = dt.Rows(0).Item("ServerPort").ToString
                ConnectSocketToServer()
            End If
        End If
    End Sub

    Private WithEvents clientSocket As CustomClass.ClientSocket
    Private SocketIP As String
    Private SocketPort As Integer
    Friend Sub ConnectSocketToServer()
        Try
            If Not IsNothing(clientSocket) Then
                clientSocket = Nothing
            End If
            clientSocket = New ClientSocket(SocketIP, SocketPort)
            Application.DoEvents()
            Dim sendData As New SocketData
            sendData.status = "Add"
            If clientSocket.Connected Then
                clientSocket.Send(sendData)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub clientSocket_RecieveData(ByVal sender As Object, ByVal e As System.EventArgs) Handles clientSocket.RecieveData
        Try
            Dim result As SocketResult = sender
            Dim sec As New DORVOLIOSecurity
            ' The server's reply is stored after MyEnc, and the limit check applies MyDec to it.
            CustomClass.CustomModule.ServerMac = sec.MyEnc(result.mac)
            ' One reply is enough, so the socket is stopped after the first one.
            clientSocket.StopSocket()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub clientSocket_ConnectionFail(ByVal sender As Object, ByVal e As System.EventArgs) Handles clientSocket.ConnectionFail
        ConnectSocketToServer()
    End Sub
    Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The caller always sees OK, however the form is closed.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Sub CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellContentClick, DGV1.CellContentDoubleClick
        With DGV1
            ' EndEdit commits the checkbox so that Cells(2) holds the new state.
            .EndEdit()
            ' Column 2 is the Inactive checkbox, and row -1 is the header.
            If e.ColumnIndex = 2 And e.RowIndex <> -1 Then
                With .Rows(e.RowIndex)
                    Call UpdateTable("dorvolio_sys_com", {"var_id", "=", .Cells(0).Value},
                                     {"tin_inactive", If(.Cells(2).Value = True, 1, 0)})
                End With
            End If
        End With
    End Sub
    Sub M_SAVE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_EDIT.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Try
                ' An empty ServerMac means no server reply has arrived, so adding is refused.
                If ServerMac <> "" Then
                    Dim sec As New DORVOLIOSecurity
                    Dim dt As DataTable = GetTable("dorvolio_package_limit", "pl_com")

                    Dim dt1 As DataTable = GetTable("dorvolio_sys_com", "COUNT(*) as `count`")
                    If dt.Rows.Count > 0 Then
                        If dt(0)(0).ToString <> "UNLIMITED_PACKAGE_KEY" Then
                            ' The limit is the decoded pl_com text with the decoded server MAC
                            ' removed. Any failure here, such as non-numeric leftovers, lands in
                            ' the Catch and refuses the add.
                            Dim limit As Integer = sec.MyDec(dt(0)(0).ToString).Replace(sec.MyDec(CustomClass.CustomModule.ServerMac), "")
                            ' With 3 companies and a limit of 3, 3 + 1 > 3 blocks a fourth. With 2
                            ' companies, the add is allowed.
                            If CInt(dt1(0)(0)) + 1 > limit Then
                                Call MsgBox("The Company has been limited by " & limit & " Companys! Please contact to Administrator.")
                                Exit Sub
                            End If
                        End If

                    End If
                Else
                    Call MsgBox("The Socket has been error! Please contact to Administrator.")
                    Exit Sub
                End If
            Catch ex As Exception
                Call MsgBox("The Company limit could not be verified! Please contact to Administrator.")
                Exit Sub
            End Try
            Dim newfrm = New MT_COM_ADD
            With newfrm
                .Text = "New Company"
                .Action = MT_COM_ADD.Mode.ADD
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    DGV1.Rows.Add(.NewDatabase, .T_NAME.Text.Trim, .K_INA.Checked)
                    ' Cell 1 is used because column 0 is hidden, and a hidden cell cannot become
                    ' current.
                    DGV1.CurrentCell = DGV1.Rows(DGV1.RowCount - 1).Cells(1)
                End If
            End With
        ElseIf sender Is M_EDIT Then
            If Not IsNothing(DGV1.CurrentCell) Then
                Dim newfrm = New MT_COM_ADD
                Dim row As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                With newfrm
                    .Text = "Edit Company"
                    .Action = MT_COM_ADD.Mode.EDIT
                    .EditDatabase = row.Cells(0).Value
                    .T_NAME.Text = row.Cells(1).Value
                    .K_INA.Checked = row.Cells(2).Value
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        row.Cells(1).Value = .T_NAME.Text.Trim
                        row.Cells(2).Value = .K_INA.Checked
                    End If
                End With
            End If

        Else    'Close
            Me.Close()
        End If
    End Sub
    Sub MT_COM_LIST_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call MyIcon(Me)
    End Sub

End Class
