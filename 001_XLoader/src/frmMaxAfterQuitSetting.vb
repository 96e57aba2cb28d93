''' <summary>
''' Edits four options kept in the per-user registry via GetSetting and SaveSetting:
''' maximize-after-quit, hover, auto-connect and an interval. Load fills the controls from stored
''' values or defaults. Save checks the interval, writes every value and closes, while Cancel closes
''' without writing. The interval box shows seconds but the store keeps milliseconds.
''' </summary>
Public Class frmMaxAfterQuitSetting

    Private Sub frmMaxAfterQuitSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A missing key falls back to the last argument, so on first run maximize is unchecked
            ' while hover and auto-connect are checked.
            If GetSetting(Application.ProductName, "Options", "Maximize", "NO") = "YES" Then
                cbMaxAfterQuit.Checked = True
            End If

            ' Stored milliseconds become seconds, so the default "10000" shows as 10.
            txtCI.Text = Int(GetSetting(Application.ProductName, "Options", "MaxAfterQuitIntervals", "10000")) / 1000
            If GetSetting(Application.ProductName, "Settings", "HOVER", "YES") = "YES" Then
                cbHover.Checked = True
            End If
            If GetSetting(Application.ProductName, "Settings", "AutoConnectServer", "YES") = "YES" Then
                cbAutoConnect.Checked = True
            End If
        Catch ex As Exception
            MsgBox("Error Loading settings", MsgBoxStyle.OKOnly, "Error")
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            ' Empty text also fails this check, which keeps Int below from throwing.
            If Not IsNumeric(txtCI.Text) Then
                MsgBox("Invalid input for Intervals. Please enter a new value.", MsgBoxStyle.OKOnly, "Input Error")
                txtCI.Focus()
                Exit Sub
            End If
            ' Seconds go back to milliseconds, so "15" is saved as 15000.
            SaveSetting(Application.ProductName, "Options", "MaxAfterQuitIntervals", Int(txtCI.Text) * 1000)

            If cbMaxAfterQuit.Checked Then
                SaveSetting(Application.ProductName, "Options", "Maximize", "YES")
            Else
                SaveSetting(Application.ProductName, "Options", "Maximize", "NO")
            End If
            If cbHover.Checked Then
                SaveSetting(Application.ProductName, "Settings", "HOVER", "YES")
            Else
                SaveSetting(Application.ProductName, "Settings", "HOVER", "NO")
            End If
            If cbAutoConnect.Checked Then
                ' Registry key names ignore case, so "settings" is the same key that Load reads as
                ' "Settings".
                SaveSetting(Application.ProductName, "settings", "AutoConnectServer", "YES")
            Else
                SaveSetting(Application.ProductName, "settings", "AutoConnectServer", "NO")
            End If
            ' An exception above skips this close, but values already written stay saved.
            Me.Close()
        Catch ex As Exception
            MsgBox("Error while saving settings", MsgBoxStyle.OKOnly, "Error")
        End Try
    End Sub

    Private Sub txtCI_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCI.KeyPress
        Try
            Dim KeyAscii As Integer = Asc(e.KeyChar)
            ' Only digits (48–57), Backspace (8) and Enter (13) get through; Handled swallows any
            ' other typed key.
            If (KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8 Or KeyAscii = 13 Then
                Exit Sub
            Else
                e.Handled = True
                KeyAscii = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub
End Class
