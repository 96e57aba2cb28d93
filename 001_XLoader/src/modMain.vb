Module modMain
    ' The current game ("ET" or "WOLF"), the connection string and the game folders.
    Public game As String
    Public xConn As String
    Public strEtDir As String
    Public strRTCWDir As String

    ''' <summary>
    ''' Makes a text safe between single quotes in SQL: each ' is doubled.
    ''' </summary>
    Public Function FixString(ByVal strText As String) As String
        Return Replace(strText, "'", "''")
    End Function

    ''' <summary>
    ''' Gives back the text that FixString was given.
    ''' </summary>
    Public Function UnFixString(ByVal strText As String) As String
        Return Replace(strText, "''", "'")
    End Function

    ''' <summary>
    ''' Shows the splash screen while the saved settings are read, then runs the main window.
    ''' </summary>
    Public Sub Main()
        Dim frmSplash As New frmLoading
        frmSplash.Show()
        Application.DoEvents()

        strEtDir = GetSetting(Application.ProductName, "settings", "ETDIR", "")
        strRTCWDir = GetSetting(Application.ProductName, "settings", "RTCWDIR", "")
        game = GetSetting(Application.ProductName, "Settings", "GAME", "ET")
        xConn = ConfigurationManager.ConnectionStrings("XLoader").ConnectionString

        frmSplash.Close()
        Application.Run(New frmMain)
    End Sub
End Module
