Imports log4net

''' <summary>
''' The main window as ModMain.Start joins it: start, live log, update results, About
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    Private ReadOnly m_o_folders As New TestFolders()
    Private m_o_form As FrmMain

    ''' <summary>
    ''' Start the program from a package's INDOBJ folder and show its window
    ''' </summary>
    Private Sub StartFrom(ByVal p_s_indobj As String)
        ' Resetting first drops the appenders of an earlier start, so only this form receives the
        ' window messages.
        LogManager.ResetConfiguration(GetType(FrmMain).Assembly)
        m_o_form = ModMain.Start(p_s_indobj)
        m_o_form.Show()
        ' DoEvents lets the shown form handle its pending messages before the asserts read its
        ' controls.
        Application.DoEvents()
    End Sub

    Private Function Find(Of T As Control)(ByVal p_s_name As String) As T
        ' The search includes nested controls; index 0 throws when no control has the name.
        Return CType(m_o_form.Controls.Find(p_s_name, True)(0), T)
    End Function

    <Fact>
    Public Sub StartWithoutPepOffersNoUpdateAndSaysWhy()
        StartFrom(m_o_folders.WritePackage())

        ' With nothing installed, the version box shows the reason in brackets and the PEP update
        ' stays disabled.
        Assert.Equal("[PEP not found on this computer]", Find(Of TextBox)("TxtPepVersion").Text)
        Assert.False(Find(Of Button)("BtnUpdatePep").Enabled)
        ' The log panel is expected visible because Start logs the missing PEP at Warn level,
        ' which is above the window's Info threshold.
        Assert.True(Find(Of Panel)("PnlLog").Visible)
        Assert.Contains("PEP not found on this computer", Find(Of RichTextBox)("RtfUserLog").Text)
    End Sub

    <Fact>
    Public Sub UpdateInPepFromTheWindow()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        ' InstallPep returns the folder it installed into, which the window must show together
        ' with version 5.3.
        Dim l_s_pep As String = m_o_folders.InstallPep()
        StartFrom(l_s_indobj)
        Assert.Equal("5.3", Find(Of TextBox)("TxtPepVersion").Text)
        Assert.Equal(l_s_pep, Find(Of TextBox)("TxtPepFolder").Text)

        Dim l_o_update As Button = Find(Of Button)("BtnUpdatePep")
        l_o_update.PerformClick()

        Dim l_o_result As Label = Find(Of Label)("LblUpdateResult")
        Assert.Equal("Successful update process", l_o_result.Text)
        Assert.Equal(Color.Green, l_o_result.ForeColor)
        Assert.False(l_o_update.Visible)
        ' The installed NSC file at version 1 is replaced by the package's version 42, and the
        ' user log reports it.
        Assert.Contains("NSC.xml upgraded from version 1 to version 42", Find(Of RichTextBox)("RtfUserLog").Text)
    End Sub

    <Fact>
    Public Sub FailedUpdateIsShownAndGivesTheButtonsBack()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        StartFrom(l_s_indobj)
        ' Custom folder mode, with a folder chosen as BROWSE does
        Find(Of RadioButton)("RdbUpdateToCustomFolder").Checked = True
        ' The text is set directly instead of through BROWSE, so the update button is enabled by
        ' hand.
        Find(Of TextBox)("TxtRootOutputFolder").Text = Directory.CreateDirectory(Path.Combine(m_o_folders.Root, "Custom")).FullName
        Dim l_o_update As Button = Find(Of Button)("BtnUpdateCustom")
        l_o_update.Enabled = True
        ' The status step fails
        File.Delete(Path.Combine(l_s_indobj, "Status.zip"))

        l_o_update.PerformClick()

        Dim l_o_result As Label = Find(Of Label)("LblUpdateResult")
        Assert.Equal("Update process failed", l_o_result.Text)
        Assert.Equal(Color.Red, l_o_result.ForeColor)
        ' After a failure, both the update button and the browse button are usable again for a
        ' retry.
        Assert.True(l_o_update.Visible AndAlso l_o_update.Enabled)
        Assert.True(Find(Of Button)("BtnBrowseOutputFolder").Enabled)
    End Sub

    <Fact>
    Public Sub PepUpdateAfterAFailedCustomUpdateGoesIntoPep()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_pep As String = m_o_folders.InstallPep()
        StartFrom(l_s_indobj)
        ' A custom update into a folder that is gone by then fails
        Find(Of RadioButton)("RdbUpdateToCustomFolder").Checked = True
        ' This folder is never created, so the destination check fails and the custom update
        ' reports failure.
        Find(Of TextBox)("TxtRootOutputFolder").Text = Path.Combine(m_o_folders.Root, "Gone")
        Find(Of Button)("BtnUpdateCustom").Enabled = True
        Find(Of Button)("BtnUpdateCustom").PerformClick()
        Assert.Equal("Update process failed", Find(Of Label)("LblUpdateResult").Text)

        Find(Of RadioButton)("RdbUpdateToPep").Checked = True
        Find(Of Button)("BtnUpdatePep").PerformClick()

        Assert.Equal("Successful update process", Find(Of Label)("LblUpdateResult").Text)
        ' The installed database now holds the package's company database content, which shows
        ' that the second update wrote into PEP and not into the gone folder.
        Assert.Equal("package company database", File.ReadAllText(Path.Combine(l_s_pep, "Data", "Databases", "Company.mdb")))
    End Sub

    <Fact>
    Public Sub UserLinesReachTheWindowAndEveryLineTheLogFile()
        StartFrom(m_o_folders.WritePackage())
        Dim l_o_log As RichTextBox = Find(Of RichTextBox)("RtfUserLog")
        ' The start-up lines are cleared so that the split below compares only the three lines
        ' logged here.
        l_o_log.Clear()

        ModInit.Logger.Info("info line")
        ModInit.Logger.Error("error line", New IOException("disk detail"))
        ModInit.Logger.Debug("debug line")

        ' The Debug line stays out of the window because of the Info threshold, the error shows a
        ' generic text instead of its own, and the last empty item comes from the final line feed.
        Assert.Equal({"info line", "An error occurred, please refer to the detailed log", ""}, l_o_log.Text.Split(ControlChars.Lf))
        Dim l_s_file As String = File.ReadAllText(ModMain.GetLogFullPath())
        ' The file receives every level, including the exception's message.
        For Each l_s_text As String In {"INFO  info line", "ERROR error line", "disk detail", "DEBUG debug line"}
            Assert.Contains(l_s_text, l_s_file)
        Next
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductAndClosesOnClick()
        StartFrom(m_o_folders.WritePackage())
        Dim l_as_shown As New List(Of String)
        ' The dialog is modal: read and close it once it is shown
        Dim l_o_onIdle As EventHandler =
            Sub(sender, e)
                ' Only a visible About form is handled, so Idle events raised before the dialog
                ' shows do nothing.
                Dim l_o_about As FrmAbout = Application.OpenForms.OfType(Of FrmAbout)().FirstOrDefault(Function(f) f.Visible)
                If l_o_about Is Nothing Then Return
                l_as_shown.Add(l_o_about.Controls.Find("lblAppTitle", True)(0).Text & " " & l_o_about.Controls.Find("lblAppVersion", True)(0).Text)
                ' Clicking Close ends the modal loop, so the PerformClick call that opened the
                ' dialog returns.
                CType(l_o_about.Controls.Find("BtnClose", True)(0), Button).PerformClick()
            End Sub
        AddHandler Application.Idle, l_o_onIdle
        Try
            Dim l_o_aboutButton As ToolStripItem = Find(Of ToolStrip)("ToolStrip1").Items("TsBtnAbout")
            l_o_aboutButton.PerformClick()
            ' The second click checks that the About dialog opens again after it has been closed.
            l_o_aboutButton.PerformClick()
        Finally
            ' The handler is removed so that it can't act on forms in later tests.
            RemoveHandler Application.Idle, l_o_onIdle
        End Try

        Assert.Equal({"APD2PEP 1.0.0.0", "APD2PEP 1.0.0.0"}, l_as_shown)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_o_form IsNot Nothing Then m_o_form.Dispose()
        ' Resetting detaches the window appender from the disposed form before the folders go.
        LogManager.ResetConfiguration(GetType(FrmMain).Assembly)
        m_o_folders.Dispose()
    End Sub
End Class
