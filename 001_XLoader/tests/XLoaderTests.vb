''' <summary>
''' Each test starts XLoader as a user does, through its Sub Main, against the SQL Server stand-in,
''' and answers the windows that open.
''' </summary>
Public Class XLoaderTests
    ' XLoader keeps its settings under its product name.
    Private Const Product As String = "XLoader"
    ''' <summary>
    ''' This is the same connection string entry that Sub Main uses, so the tests inspect the tables
    ''' the program writes.
    ''' </summary>
    Private ReadOnly xConn As String = ConfigurationManager.ConnectionStrings("XLoader").ConnectionString
    Private ReadOnly data As New DataClass

    Public Sub New()
        ' xUnit makes a new instance for each test, so every test starts with both server tables
        ' empty. DeleteSetting throws ArgumentException when nothing is saved yet; that exception
        ' is ignored so a first run also works.
        Assert.True(data.Execute("DELETE FROM servers; DELETE FROM wservers", xConn, DataClass.ConnectionType.SQLDB, CommandType.Text))
        Try
            DeleteSetting(Product)
        Catch ex As ArgumentException
        End Try
    End Sub

    ''' <summary>
    ''' Starts XLoader; the first answer is for its main window, which it closes at the end.
    ''' </summary>
    Private Shared Sub Start(ByVal ParamArray answers() As KeyValuePair(Of String, Action(Of Form)))
        ' Sub Main takes no arguments, so the entry point is invoked with Nothing. It reads the
        ' saved settings and runs frmMain, and it returns once that window closes.
        Ui.Run(Sub() GetType(XLoader.frmMain).Assembly.EntryPoint.Invoke(Nothing, Nothing), answers)
    End Sub

    ''' <summary>
    ''' Closing the main window after its steps ends Application.Run in Sub Main, which lets Start
    ''' return.
    ''' </summary>
    Private Shared Function MainWindow(ByVal steps As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return Answer("frmMain", Sub(main)
                                     steps(main)
                                     main.Close()
                                 End Sub)
    End Function

    ''' <summary>
    ''' Fills in the server dialog and presses OK.
    ''' </summary>
    Private Shared Function Server(ByVal name As String, ByVal ip As String, Optional ByVal version As String = Nothing) As KeyValuePair(Of String, Action(Of Form))
        Return Answer("frmAddEdit", Sub(dialog)
                                        Find(dialog, "txtname").Text = name
                                        Find(dialog, "txtip").Text = ip
                                        ' With no version given, the combo box keeps what the
                                        ' dialog opened with, and the tests check the default that
                                        ' gets stored.
                                        If version IsNot Nothing Then CType(Find(dialog, "cbVersion"), ComboBox).SelectedItem = version
                                        Click(dialog, "cmdOK")
                                    End Sub)
    End Function

    Private Shared Function ListedNames(ByVal main As Form) As String()
        Return CType(Find(main, "lstServers"), ListBox).Items.Cast(Of Object)().Select(Function(item) CStr(item)).ToArray()
    End Function

    Private Shared Sub ChooseGame(ByVal main As Form, ByVal game As String)
        ' When this changes the selection, frmMain's SelectedIndexChanged handler saves the game
        ' and reloads the list.
        CType(Find(main, "cbGame"), ComboBox).SelectedItem = game
    End Sub

    Private Shared Sub EditListed(ByVal main As Form, ByVal name As String)
        ' Selecting the item sets lstServers.Text, which cmdEdit_Click passes to the dialog as
        ' strServer.
        CType(Find(main, "lstServers"), ListBox).SelectedItem = name
        Click(main, "cmdEdit")
    End Sub

    Private Function Rows(ByVal table As String) As String()
        ' Each row becomes name|IP|ETVersion, in name order, so a whole table compares as one
        ' array.
        Return data.GetDataTable("SELECT name, IP, ETVersion FROM " & table & " ORDER BY name", xConn, DataClass.ConnectionType.SQLDB).Rows.Cast(Of DataRow)().Select(Function(row) String.Join("|", row.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Start_ReadsTheSavedSettings()
        Dim shown As New List(Of String)
        ' The first run has no saved settings, so Sub Main falls back to the game "ET".
        Start(MainWindow(Sub(main) shown.Add(Find(main, "cbGame").Text)))
        ' These are saved between the two runs, under the section and key names that Sub Main
        ' reads.
        SaveSetting(Product, "settings", "ETDIR", "/games/et")
        SaveSetting(Product, "settings", "RTCWDIR", "/games/wolf")
        SaveSetting(Product, "Settings", "GAME", "WOLF")

        Start(MainWindow(Sub(main)
                       shown.Add(Find(main, "cbGame").Text)
                       Click(main, "cmdDirs")
                   End Sub),
              Answer("frmSetDirs", Sub(dialog)
                                       shown.Add(Find(dialog, "txtET").Text)
                                       shown.Add(Find(dialog, "txtWolf").Text)
                                       Click(dialog, "cmdCancel")
                                   End Sub))

        ' ET comes from the first run; WOLF and the two folders come from the second.
        Assert.Equal({"ET", "WOLF", "/games/et", "/games/wolf"}, shown)
    End Sub

    <Fact>
    Public Sub NewServers_LandInTheChosenGamesTableAndList()
        Dim lists As New List(Of String())
        ' The first three cmdNew clicks are answered by the Alpha, Bravo and Charlie dialogs while
        ' the game is ET. The fourth comes after switching to WOLF and is answered by the Wolf
        ' dialog.
        Start(MainWindow(Sub(main)
                       Click(main, "cmdNew")
                       Click(main, "cmdNew")
                       Click(main, "cmdNew")
                       lists.Add(ListedNames(main))
                       ChooseGame(main, "WOLF")
                       lists.Add(ListedNames(main))
                       Click(main, "cmdNew")
                       lists.Add(ListedNames(main))
                   End Sub),
              Server("Alpha", "10.0.0.1", "1.00"), Server("Bravo", "10.0.0.2", "1.02"), Server("Charlie", "10.0.0.3"),
              Server("Wolf", "10.0.0.4"))

        ' Chosen versions are stored as numbers without the dot: "1.00" as 100 and "1.02" as 102.
        ' Charlie, with no version chosen, is expected to get 260, and the WOLF row gets 0.
        Assert.Equal({"Alpha|10.0.0.1|100", "Bravo|10.0.0.2|102", "Charlie|10.0.0.3|260"}, Rows("servers"))
        Assert.Equal({"Wolf|10.0.0.4|0"}, Rows("wservers"))
        Assert.Equal({"Alpha", "Bravo", "Charlie"}, lists(0))
        ' Right after switching to WOLF, the list shows the empty wservers table, not the ET
        ' names.
        Assert.Empty(lists(1))
        Assert.Equal({"Wolf"}, lists(2))
        ' Switching the game saved it, so the next start would open on WOLF.
        Assert.Equal("WOLF", GetSetting(Product, "Settings", "GAME"))
    End Sub

    <Fact>
    Public Sub EditingServers_KeepsAnApostropheAndRenames()
        Dim loaded As New List(Of String)
        Dim listed As String() = Nothing
        Start(MainWindow(Sub(main)
                       Click(main, "cmdNew")
                       ' Editing reopens frmAddEdit for the listed name. The matching answer below
                       ' only reads the name and presses OK.
                       EditListed(main, "O'Brien")
                       ChooseGame(main, "WOLF")
                       Click(main, "cmdNew")
                       EditListed(main, "Wolf")
                       listed = ListedNames(main)
                   End Sub),
              Server("O'Brien", "10.0.0.1"),
              Answer("frmAddEdit", Sub(dialog)
                                       ' The name is expected back with its apostrophe, so the
                                       ' stored text comes back unchanged.
                                       loaded.Add(Find(dialog, "txtname").Text)
                                       Click(dialog, "cmdOK")
                                   End Sub),
              Server("Wolf", "10.0.0.2"),
              Answer("frmAddEdit", Sub(dialog)
                                       loaded.Add(Find(dialog, "txtip").Text)
                                       ' Only the name changes, so the row should be renamed in
                                       ' place rather than a second row being added.
                                       Find(dialog, "txtname").Text = "Wolf Two"
                                       Click(dialog, "cmdOK")
                                   End Sub))

        Assert.Equal({"O'Brien", "10.0.0.2"}, loaded)
        Assert.Equal({"O'Brien|10.0.0.1|260"}, Rows("servers"))
        Assert.Equal({"Wolf Two|10.0.0.2|0"}, Rows("wservers"))
        ' The list was reloaded after the rename and shows only the new name.
        Assert.Equal({"Wolf Two"}, listed)
    End Sub

    <Fact>
    Public Sub NewServer_RefusesADuplicateAnEmptyNameAndATextThatIsNotAnIp()
        Dim messages As New List(Of String)
        ' After each refusal the message box is answered OK, and the dialog, still open, is
        ' cancelled. The add therefore ends without OK.
        Dim refused As Action(Of Form) = Sub(dialog) Click(dialog, "cmdCancel")
        ' Five adds are tried: one valid, then a duplicate, the same name in other letter case, an
        ' empty name, and a host name in place of an IP.
        Start(MainWindow(Sub(main)
                       Click(main, "cmdNew")
                       Click(main, "cmdNew")
                       Click(main, "cmdNew")
                       Click(main, "cmdNew")
                       Click(main, "cmdNew")
                   End Sub),
              Server("Alpha", "10.0.0.1"),
              Server("Alpha", "10.0.0.2"), Box("OK", messages), Answer("frmAddEdit", refused),
              Server("ALPHA", "10.0.0.2"), Box("OK", messages), Answer("frmAddEdit", refused),
              Server("", "10.0.0.3"), Box("OK", messages), Answer("frmAddEdit", refused),
              Server("Bravo", "server.example"), Box("OK", messages), Answer("frmAddEdit", refused))

        ' The duplicate check ignores letter case, since ALPHA is refused just like Alpha.
        Assert.Equal({"That server exists!", "That server exists!", "Name is required", "The ip you provided does not seem to be an ip. Please enter in a valid ip"}, messages)
        Assert.Equal({"Alpha|10.0.0.1|260"}, Rows("servers"))
    End Sub

    <Fact>
    Public Sub Directories_AreSavedAndShownOnReopening()
        Dim shown As New List(Of String)
        Start(MainWindow(Sub(main)
                       ' The first dialog saves both folders with OK; the second only reads what
                       ' it shows and cancels.
                       Click(main, "cmdDirs")
                       Click(main, "cmdDirs")
                   End Sub),
              Answer("frmSetDirs", Sub(dialog)
                                       Find(dialog, "txtET").Text = "/games/et"
                                       Find(dialog, "txtWolf").Text = "/games/wolf"
                                       Click(dialog, "cmdOK")
                                   End Sub),
              Answer("frmSetDirs", Sub(dialog)
                                       shown.Add(Find(dialog, "txtET").Text)
                                       shown.Add(Find(dialog, "txtWolf").Text)
                                       Click(dialog, "cmdCancel")
                                   End Sub))

        Assert.Equal({"/games/et", "/games/wolf"}, shown)
        ' The folders land under the settings section and keys that Sub Main reads them from.
        Assert.Equal("/games/et", GetSetting(Product, "settings", "ETDIR"))
        Assert.Equal("/games/wolf", GetSetting(Product, "settings", "RTCWDIR"))
    End Sub

    <Fact>
    Public Sub Settings_AreSavedAndShownAgain()
        Dim shown As New List(Of Object)
        Start(MainWindow(Sub(main)
                       ' The first dialog saves the settings; the second reads them back and
                       ' cancels.
                       Click(main, "cmdSettings")
                       Click(main, "cmdSettings")
                   End Sub),
              Answer("frmMaxAfterQuitSetting", Sub(dialog)
                                                   Find(dialog, "txtCI").Text = "5"
                                                   CType(Find(dialog, "cbMaxAfterQuit"), CheckBox).Checked = True
                                                   CType(Find(dialog, "cbHover"), CheckBox).Checked = False
                                                   Click(dialog, "cmdSave")
                                               End Sub),
              Answer("frmMaxAfterQuitSetting", Sub(dialog)
                                                   shown.Add(Find(dialog, "txtCI").Text)
                                                   shown.Add(CType(Find(dialog, "cbMaxAfterQuit"), CheckBox).Checked)
                                                   shown.Add(CType(Find(dialog, "cbHover"), CheckBox).Checked)
                                                   ' cbAutoConnect is never set here, yet it is
                                                   ' expected to show True.
                                                   shown.Add(CType(Find(dialog, "cbAutoConnect"), CheckBox).Checked)
                                                   Click(dialog, "cmdCancel")
                                               End Sub))

        Assert.Equal(New Object() {"5", True, False, True}, shown)
        ' The interval typed as 5 is expected to be stored as 5000 under Options.
        Assert.Equal("5000", GetSetting(Product, "Options", "MaxAfterQuitIntervals"))
    End Sub
End Class
