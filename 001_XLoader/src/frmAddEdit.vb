Imports LannoNia.DataAccess
Imports System.Net
''' <summary>
''' Dialog for adding or editing one server record. The caller sets wintype and, for an edit,
''' strServer before showing it. A successful save is reported through DialogResult.OK.
''' </summary>
Public Class frmAddEdit
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Mode switch. Load treats 0 as edit and any other value as new, while cmdOK_Click inserts
    ''' only when the value is 1 and updates otherwise, so callers should use exactly 0 or 1.
    ''' </summary>
    Public wintype As Integer
    ''' <summary>
    ''' Name of the record being edited. It selects the row in Load, is the WHERE key of the update,
    ''' and lets the duplicate check accept a record's own name.
    ''' </summary>
    Public strServer As String

#Region "Form controls"
    ''' <summary>
    ''' Validates the fields, rejects a name already used by another record, then inserts or updates
    ''' a row in servers or wservers according to game and wintype. Any exception shows an add or
    ''' edit error and leaves the dialog open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
        
            ' Read again on each save so the table choice follows the current GAME setting, which
            ' defaults to ET when unset.
            game = GetSetting(Application.ProductName, "Settings", "GAME", "ET")
            'Verify name and ip presence
            If txtname.Text = "" Then
                MsgBox("Name is required")
                txtname.Focus()
                Exit Sub
            End If

            If txtip.Text = "" Then
                MsgBox("I.P. is required")
                txtip.Focus()
                Exit Sub
            End If
            'check if thre is a valid ip
            Try
                ' Used only as a test: a parse failure throws and is reported here. The parsed
                ' value is discarded and the raw text is what gets stored.
                IPAddress.Parse(txtip.Text)
            Catch ipEx As Exception
                MsgBox("The ip you provided does not seem to be an ip. Please enter in a valid ip")
                txtip.Focus()
                Exit Sub
            End Try
            'Validate port
            If txtport.Text <> "" Then
                If Not IsNumeric(txtport.Text) Then
                    MsgBox("The port you provided is not a valid port number. Please enter a real port number")
                    txtport.Focus()
                    Exit Sub
                End If
            End If


            Dim strDetails, strPass As String
            Dim ETVersion As Integer
            Dim strname, strType As String


            strname = Trim(txtname.Text)
            strType = Trim(cbMod.Text)
            strDetails = Trim(txtDetails.Text)
            strPass = Trim(txtpassword.Text)
            ' Name, type, details and password pass through FixString before being placed into
            ' SQL, and Load applies UnFixString to the same columns. IP and port are stored as
            ' typed.
            strname = FixString(strname)
            strType = FixString(cbMod.Text)
            strDetails = FixString(strDetails)
            strPass = FixString(strPass)

            '' Checks to see if there are any duplicates in the DB
            Dim dData As New DataClass
            Dim dbTable As New DataTable
            If game = "ET" Then
                dbTable = dData.GetDataTable("Select * from servers where name='" & Trim(strname) & "'", xConn, DataClass.ConnectionType.SQLDB, 0)
            Else
                dbTable = dData.GetDataTable("Select * from wservers where name='" & Trim(strname) & "'", xConn, DataClass.ConnectionType.SQLDB, 0)
            End If

            ' A matching row counts as a conflict only when it is not the record being edited. The
            ' comparison is trimmed and case-insensitive, so saving the record "Alpha" as "alpha"
            ' passes. Renaming it to an existing "Beta" is refused and the name box is cleared.
            If dbTable.Rows.Count > 0 Then
                If UCase(Trim(FixString(strServer))) <> UCase(Trim(strname)) Then
                    MsgBox("That server exists!")
                    txtname.Text = ""
                    txtname.Focus()
                    dbTable = Nothing
                    dData = Nothing
                    Exit Sub
                End If
            End If
            '--------------------------------------------------------------

            Dim sVer As String
            sVer = cbVersion.Text
            ' Maps the combo text to the integer stored in ETVersion; for example, "2.60" becomes
            ' 260. Text not listed here leaves ETVersion at its default of 0, the same as "N/A".
            Select Case sVer
                Case "1.00"
                    ETVersion = 100
                Case "1.02"
                    ETVersion = 102
                Case "2.60"
                    ETVersion = 260
                Case "N/A"
                    ETVersion = 0
            End Select

            Dim strSQL As String


            ' wintype 1 builds an INSERT; any other value updates the row whose name matched
            ' strServer, which can also rename it. A game value other than ET or WOLF runs no
            ' statement, yet the dialog still closes with OK.
            If wintype = 1 Then
                Select Case game
                    Case "ET"
                        strSQL = "Insert into servers (name, IP, Type, ETVersion, Port, pass, Details) values ('" & Trim(strname) & "', '" & Trim(txtip.Text) & "','" & Trim(strType) & "'," & ETVersion & ",'" & Trim(txtport.Text) & "','" & Trim(strPass) & "','" & Trim(strDetails) & "')"
                        Dim d As New DataClass
                        d.Execute(strSQL, xConn, DataClass.ConnectionType.SQLDB, CommandType.Text)
                        d = Nothing
                    Case "WOLF"
                        strSQL = "Insert into wservers (name, IP, Type, ETVersion, Port, pass, Details) values ('" & Trim(strname) & "', '" & Trim(txtip.Text) & "','" & Trim(strType) & "'," & ETVersion & ",'" & Trim(txtport.Text) & "','" & Trim(strPass) & "','" & Trim(strDetails) & "')"
                        Dim d As New DataClass
                        d.Execute(strSQL, xConn, DataClass.ConnectionType.SQLDB, CommandType.Text)
                        d = Nothing
                End Select
            Else
                Select Case game
                    Case "ET"
                        strSQL = "update servers  set name='" & Trim(strname) & "', ip='" & Trim(txtip.Text) & "', type='" & Trim(strType) & "', details='" & Trim(strDetails) & "', port='" & Trim(txtport.Text) & "', pass='" & Trim(strPass) & "', ETVersion=" & ETVersion & " where name='" & FixString(strServer) & "'"
                        Dim d As New DataClass
                        d.Execute(strSQL, xConn, DataClass.ConnectionType.SQLDB, CommandType.Text)
                        d = Nothing
                    Case "WOLF"
                        strSQL = "update wservers  set name='" & Trim(strname) & "', ip='" & Trim(txtip.Text) & "', type='" & Trim(strType) & "', details='" & Trim(strDetails) & "', port='" & Trim(txtport.Text) & "', pass='" & Trim(strPass) & "', ETVersion=" & ETVersion & " where name='" & FixString(strServer) & "'"
                        Dim d As New DataClass
                        d.Execute(strSQL, xConn, DataClass.ConnectionType.SQLDB, CommandType.Text)
                        d = Nothing
                End Select
            End If

            ' Set before Close so the caller can tell the save succeeded. Cancel and the error
            ' path never set it.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            If wintype = 1 Then
                MsgBox("An error occured. Could not add server.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("An error occured. Could not edit server.", MsgBoxStyle.OkOnly, "Error")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' In edit mode, loads the strServer row from the game's table into the controls; in new mode,
    ''' only fills the version list. Which versions are listed depends on game: three ET versions,
    ''' or just N/A for WOLF.
    ''' </summary>
    Private Sub frmAddEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            If wintype = 0 Then
                game = GetSetting(Application.ProductName, "Settings", "GAME", "ET")
                Select Case game
                    Case "ET"
                        Me.Text = "Edit Server"
                        Dim dData As New DataClass()
                        Dim dbTable As DataTable
                        ' Only the first returned row is used. If no row matches, indexing Rows(0)
                        ' throws and the catch closes the form.
                        dbTable = dData.GetDataTable("select * from servers where name='" & FixString(strServer) & "'", xConn, DataClass.ConnectionType.SQLDB, 0)
                        ' Each column is copied only when it is not DBNull, so a null column
                        ' leaves its control at the designer default.
                        If Not IsDBNull(dbTable.Rows(0).Item("NAME")) Then
                            txtname.Text = UnFixString(dbTable.Rows(0).Item("NAME"))
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("IP")) Then
                            txtip.Text = dbTable.Rows(0).Item("IP")
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("TYPE")) Then
                            cbMod.Text = UnFixString(dbTable.Rows(0).Item("TYPE"))
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("PORT")) Then
                            txtport.Text = dbTable.Rows(0).Item("PORT")
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("PASS")) Then
                            txtpassword.Text = UnFixString(dbTable.Rows(0).Item("PASS"))
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("DETAILS")) Then
                            txtDetails.Text = UnFixString(dbTable.Rows(0).Item("DETAILS"))
                        End If

                        cbVersion.Items.Add("1.00")
                        cbVersion.Items.Add("1.02")
                        cbVersion.Items.Add("2.60")
                        If Not IsDBNull(dbTable.Rows(0).Item("ETVersion")) Then
                            ' The stored value is compared with the strings "100", "102" and "260"
                            ' to pick the item index. A value outside those leaves nothing
                            ' selected, and a later save then maps the empty text to 0.
                            Select Case dbTable.Rows(0).Item("ETVersion")
                                Case "100"
                                    cbVersion.SelectedIndex = 0
                                Case "102"
                                    cbVersion.SelectedIndex = 1
                                Case "260"
                                    cbVersion.SelectedIndex = 2
                            End Select
                        Else
                            ' A null version selects "1.02".
                            cbVersion.SelectedIndex = 1
                        End If

                        dData = Nothing
                        dbTable = Nothing

                    Case "WOLF"
                        Me.Text = "Edit Server"
                        Dim wData As New DataClass
                        Dim dbTable As DataTable
                        dbTable = wData.GetDataTable("select * from wservers where name='" & FixString(strServer) & "'", xConn, DataClass.ConnectionType.SQLDB, 0)
                        If Not IsDBNull(dbTable.Rows(0).Item("NAME")) Then
                            txtname.Text = UnFixString(dbTable.Rows(0).Item("NAME"))
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("IP")) Then
                            txtip.Text = dbTable.Rows(0).Item("IP")
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("TYPE")) Then
                            cbMod.Text = UnFixString(dbTable.Rows(0).Item("TYPE"))
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("PORT")) Then
                            txtport.Text = dbTable.Rows(0).Item("PORT")
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("PASS")) Then
                            txtpassword.Text = UnFixString(dbTable.Rows(0).Item("PASS"))
                        End If
                        If Not IsDBNull(dbTable.Rows(0).Item("DETAILS")) Then
                            txtDetails.Text = UnFixString(dbTable.Rows(0).Item("DETAILS"))
                        End If

                        ' WOLF records have no version choice; N/A maps back to 0 when saved.
                        cbVersion.Items.Add("N/A")
                        cbVersion.SelectedIndex = 0

                        wData = Nothing
                        dbTable = Nothing
                End Select

            Else
                Me.Text = "New Server"
                ' game is not read again in this branch, so the list reflects whatever value it
                ' already holds.
                Select Case game
                    Case "ET"
                        cbVersion.Items.Add("1.00")
                        cbVersion.Items.Add("1.02")
                        cbVersion.Items.Add("2.60")
                        ' New ET servers start at 2.60.
                        cbVersion.SelectedIndex = 2
                    Case "WOLF"
                        cbVersion.Items.Add("N/A")
                        cbVersion.SelectedIndex = 0
                End Select
            End If

        Catch ex As Exception
            ' Load failures, such as a missing row, close the dialog without setting DialogResult.
            MsgBox("There was an error loading the form.", MsgBoxStyle.OkOnly, "Error")
            Me.Close()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Allows only digit keys (codes 48 to 57), backspace (8) and Enter (13). Every other key is
    ''' marked Handled so it never reaches the text box. cmdOK_Click still checks the final text
    ''' with IsNumeric.
    ''' </summary>
    Private Sub txtport_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtport.KeyPress
        Try
            Dim ch As Integer
            ch = Asc(e.KeyChar)
            If (ch >= 48 And ch <= 57) Or ch = 8 Or ch = 13 Then Exit Sub
            e.Handled = True
            ch = 0

        Catch ex As Exception

        End Try
    End Sub
End Class
