Imports LannoNia.DataAccess
Public Class frmMain

    ''' <summary>
    ''' Lists the names in the current game's table: servers for ET, wservers for WOLF.
    ''' </summary>
    Private Sub LoadServers()
        ' The query depends on the game: only "ET" reads the servers table, and any other value,
        ' "WOLF" included, reads wservers.
        Dim dData As New DataClass
        Dim dbTable As DataTable
        If game = "ET" Then
            dbTable = dData.GetDataTable("select name from servers order by name", xConn, DataClass.ConnectionType.SQLDB)
        Else
            dbTable = dData.GetDataTable("select name from wservers order by name", xConn, DataClass.ConnectionType.SQLDB)
        End If
        ' The list is cleared before the failure check, so a failed load leaves it empty instead
        ' of showing the previous game's names.
        lstServers.Items.Clear()
        If dbTable Is Nothing Then
            MsgBox("Could not load the servers.", MsgBoxStyle.OkOnly, "Error")
            Exit Sub
        End If
        For Each row As DataRow In dbTable.Rows
            lstServers.Items.Add(row.Item("name"))
        Next
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting the game loads its list.
        cbGame.SelectedItem = game
    End Sub

    ''' <summary>
    ''' Runs both when the user picks a game and when frmMain_Load selects the saved one. The choice
    ''' goes to the GAME setting that Sub Main reads at startup, so the next run opens on this game.
    ''' </summary>
    Private Sub cbGame_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGame.SelectedIndexChanged
        game = cbGame.Text
        SaveSetting(Application.ProductName, "Settings", "GAME", game)
        LoadServers()
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        Dim frm As New frmAddEdit
        frm.wintype = 1
        ' wintype 1 opens the dialog for a new server. The list is reloaded only when the dialog
        ' ends with OK, so Cancel leaves it as it was.
        If frm.ShowDialog(Me) = DialogResult.OK Then LoadServers()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' With no name selected there is nothing to edit, so no dialog opens. Otherwise wintype 0
        ' and the selected name go to the dialog.
        If lstServers.SelectedIndex = -1 Then Exit Sub
        Dim frm As New frmAddEdit
        frm.wintype = 0
        frm.strServer = lstServers.Text
        If frm.ShowDialog(Me) = DialogResult.OK Then LoadServers()
    End Sub

    Private Sub cmdDirs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirs.Click
        Dim frm As New frmSetDirs
        frm.ShowDialog(Me)
    End Sub

    Private Sub cmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSettings.Click
        Dim frm As New frmMaxAfterQuitSetting
        frm.ShowDialog(Me)
    End Sub
End Class
