''' <summary>
''' Lets the user view and edit the two game directory paths kept in strEtDir and strRTCWDir.
''' Loading fills the text boxes from those values, and the two browse buttons share one folder
''' dialog. OK copies the boxes back and stores them with SaveSetting under keys ETDIR and RTCWDIR,
''' while Cancel closes without storing anything.
''' </summary>
Public Class frmSetDirs

    Private Sub frmSetDirs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            txtET.Text = strEtDir
            txtWolf.Text = strRTCWDir

        Catch ex As Exception
        End Try


    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' When both boxes are blank the user is warned, but Close does not end this method, so
            ' the empty values are still saved below.
            If txtET.Text = "" And txtWolf.Text = "" Then
                MsgBox("You will be prompted at next game load. Until you set atleast one of these directories, you will not be able to load a game")
                Me.Close()
            End If
            strEtDir = txtET.Text
            strRTCWDir = txtWolf.Text
            SaveSetting(Application.ProductName, "settings", "ETDIR", strEtDir)
            SaveSetting(Application.ProductName, "settings", "RTCWDIR", strRTCWDir)
            Me.Close()
        Catch ex As Exception
        End Try


    End Sub

    Private Sub cmdGetDirET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetDirET.Click
        Try
            Try
                ' This has its own Try so that a path the dialog refuses does not stop the dialog
                ' from opening.
                fbd.SelectedPath = txtET.Text
            Catch ex As Exception

            End Try
            ' The dialog's result is not checked, so the box gets whatever SelectedPath holds
            ' after the dialog closes.
            fbd.ShowDialog()
            txtET.Text = fbd.SelectedPath
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cmdGetRtcwDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetRtcwDir.Click
        Try
            Try
                ' This follows the same seeding pattern as the ET browse button.
                fbd.SelectedPath = txtWolf.Text
            Catch ex As Exception

            End Try
            fbd.ShowDialog()
            txtWolf.Text = fbd.SelectedPath
        Catch ex As Exception
        End Try

    End Sub

End Class
