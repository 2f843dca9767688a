Imports log4net.Core
Imports APD2PEP.Core
Imports APD2PEP.Core.Log

''' <summary>
''' Main form
''' </summary>
Partial Public Class FrmMain

#Region "Members"

    ''' <summary>
    ''' Last update result (<c>Nothing</c> if no update done)
    ''' <remarks>
    ''' <c>True</c>:The last update is ok
    ''' <c>False</c>: error
    ''' <c>Nothing</c>: no updated done
    ''' </remarks>
    ''' </summary>
    Private m_b_lastUpdateResult As Boolean? = Nothing

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Initialize a new instance of the <c>FrmMain</c>
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        ' This clears the designer's placeholder texts ("Update Result", demo log lines).
        LblUpdateResult.Text = String.Empty
        RtfUserLog.Text = String.Empty

        ' Both buttons go through the handler so each one gets its checked or unchecked style and
        ' the panels and buttons get their visibility. The unchecked button gets no CheckedChanged
        ' until the user switches modes.
        RdbUpdate_CheckedChanged(Me.RdbUpdateToPep, Nothing)
        RdbUpdate_CheckedChanged(Me.RdbUpdateToCustomFolder, Nothing)

    End Sub

#End Region

#Region "Form automatic event"

    ''' <summary>
    ''' Initialize the user interface
    ''' </summary>
    Private Sub FrmMainLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Logger.DebugFormat("Initialize user interface")

        ' Reset everything to default state
        Me.ResetForm()

        ' Load user settings and initialize GUI
        Me.FillForm()


    End Sub

#End Region

#Region "Form manual event"

    Private Sub MnuAboutClick(sender As Object, e As EventArgs) Handles TsBtnAbout.Click
        FrmAbout.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Exit the application
    ''' </summary>
    Private Sub MnuExit_Click(sender As Object, e As EventArgs)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' One new message logged
    ''' </summary>
    Friend Sub OnLogEvent(ByVal sender As Object, ByVal e As MessageLoggedEventArgs)

        Dim logMessage As String

        ' display the log
        logMessage =  e.LoggingEvent.RenderedMessage

        ' Errors show only a generic line here; the full text goes to the detailed log file.
        If (e.LoggingEvent.Level = Level.Fatal) _
        Or (e.LoggingEvent.Level = Level.Error) Then
            logMessage = "An error occurred, please refer to the detailed log"
        End If
        RtfUserLog.AppendText(logMessage)
        RtfUserLog.AppendText(Environment.NewLine)
        RtfUserLog.ScrollToCaret()
        ' The update runs on the UI thread, so without DoEvents the log lines would only show once
        ' it finished.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Browse for output directory
    ''' </summary>
    Private Sub BtnBrowseClick(sender As Object, e As EventArgs) Handles BtnBrowseOutputFolder.Click
        With FbdBrowser
            ' Reset clears settings left from the previous use of the shared dialog.
            .Reset()
            .ShowNewFolderButton = True
            .RootFolder = Environment.SpecialFolder.Desktop

            ' This starts the browser on the folder already chosen, if any.
            .SelectedPath = TxtRootOutputFolder.Text
            .Description = "Update destination"
            If .ShowDialog() = DialogResult.OK Then

                TxtRootOutputFolder.Text = .SelectedPath
                TxtRootOutputFolder.Cursor = Cursors.IBeam
                ' Custom update is disabled by ResetForm until a folder has been picked here.
                BtnUpdateCustom.Enabled = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Manage update depending on updating mode
    ''' </summary>
    ''' <remarks>We use a btn_sender because of the <i>hide ugly effect</i> created when hiding a button (visible=false)</remarks>
    Private Sub BtnUpdateClick(sender As Object, e As EventArgs) Handles BtnUpdatePep.Click, BtnUpdateCustom.Click
        Dim btn_sender As Button = CType(sender, Button)
        ' These states are captured before the buttons are disabled so the Finally block can
        ' restore them.
        Dim btnEnabledStatePep As Boolean = BtnUpdatePep.Enabled
        Dim btnEnabledStateCustom As Boolean = BtnUpdateCustom.Enabled
        '
        ' Prerequisite for updating in custom mode
        '
        If btn_sender Is BtnUpdateCustom Then
            ' Custom mode needs a folder; this returns before any part of the form is changed.
            If String.IsNullOrEmpty(TxtRootOutputFolder.Text) Then
                MessageBox.Show("Please select destination folder", _
                                ModAssembly.CurrentAssemblyInfo.ProductName, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Return
            End If

            ' Apply the custom folder for the update
            g_o_updateRunner.DestinationFolder = TxtRootOutputFolder.Text
            g_o_updateRunner.CustomPackageName = String.Empty

            Logger.WarnFormat("Custom destination folder: {0}", g_o_updateRunner.DestinationFolder)
            Logger.InfoFormat("Custom destination subfolder : {0}", g_o_updateRunner.CustomPackageName)
            Logger.InfoFormat("Destination folder (full path): {0}", g_o_updateRunner.FullDestinationPath)
        Else
            ' A custom folder set by an earlier custom update switched the runner's mode
            g_o_updateRunner.Mode = En_UpdateModel.PepFolder
        End If

        ' Start update
        PnlLog.Visible = True
        PicSeat.Visible = False
        LblUpdateResult.Visible = False

        Logger.InfoFormat("Launch update process")

        RtfUserLog.Clear()
        Dim b_updateResult As Boolean = False

        Try

            TsUpdateProgress.Visible = True
            ' The update buttons are disabled before any DoEvents so a click processed during the
            ' update cannot start a second run.
            BtnUpdatePep.Enabled = False
            BtnUpdateCustom.Enabled = False
            BtnBrowseOutputFolder.Enabled = False
            ' Update runs on the UI thread while DoEvents pumps messages, so the close box is
            ' removed to keep the form from being closed mid-update.
            Me.ControlBox = False

            ' This repaints the disabled state and the progress bar before the blocking Update
            ' call.
            Application.DoEvents()

            b_updateResult = g_o_updateRunner.Update
            ' The result is kept so RdbUpdate_CheckedChanged keeps both update buttons hidden
            ' after a successful update, even when the user switches modes.
            m_b_lastUpdateResult = b_updateResult
            TsUpdateProgress.Visible = False
            Application.DoEvents()

            ' print update result
            LblUpdateResult.Visible = True
            LblUpdateResult.Text = If(b_updateResult, _
                                      "Successful update process", _
                                      "Update process failed")
            LblUpdateResult.ForeColor = If(b_updateResult, _
                                           Color.Green, _
                                           Color.Red)

        Catch ex As Exception
            ' b_updateResult stays False here, so the Finally block restores the buttons instead
            ' of hiding them.
            Application.DoEvents()
            Logger.Error("An error occurred", ex)
            MessageBox.Show("An error occurred", _
                            ModAssembly.CurrentAssemblyInfo.ProductName, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        Finally
            Me.ControlBox = True
            TsUpdateProgress.Visible = False
            BtnUpdateCustom.Enabled = btnEnabledStateCustom
            BtnUpdatePep.Enabled = btnEnabledStatePep
            BtnBrowseOutputFolder.Enabled = True
            ' Can't update again ...

            If (b_updateResult = True) Then
                ' After a success both update buttons and Browse stay off; with
                ' m_b_lastUpdateResult set, switching modes does not bring them back.
                BtnUpdateCustom.Enabled = False
                BtnUpdatePep.Enabled = False
                BtnUpdateCustom.Visible = False
                BtnUpdatePep.Visible = False
                BtnBrowseOutputFolder.Enabled = False
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Refresh the form and focus the destination folder
    ''' </summary>
    Private Sub BtnCustomizeClick(sender As Object, e As EventArgs)
        Me.Refresh()
        TxtRootOutputFolder.Focus()
    End Sub

    ''' <summary>
    ''' Show the detailed log file in the log text box
    ''' </summary>
    Private Sub BtnShowDebugLog_Click(sender As Object, e As EventArgs) Handles BtnLinkShowDetailledLog.Click
        ' This reads "<AssemblyName>.log" from the executable's folder as plain text.
        RtfUserLog.LoadFile(System.IO.Path.Combine(ModAssembly.CurrentAssemblyInfo.DirectoryPath, _
                                                   ModAssembly.CurrentAssemblyInfo.AssemblyName) & ".log", _
                            RichTextBoxStreamType.PlainText)
    End Sub

    ''' <summary>
    ''' Copy the log file to a location chosen by the user
    ''' </summary>
    ''' <remarks>We don't save log in a .rtf file, only in .txt</remarks>
    Private Sub BtnSaveDetailledLog_Click(sender As Object, e As EventArgs) Handles BtnLinkDownloadLog.Click

        ' First try to get the name of the package

        Dim s_logFileName As String = ModAssembly.CurrentAssemblyInfo.AssemblyName

        If ((Not (g_o_updateRunner.SourcePackage Is Nothing)) _
        AndAlso (Not (g_o_updateRunner.SourcePackage.ResXmlRoot Is Nothing)) _
        AndAlso (Not String.IsNullOrEmpty(g_o_updateRunner.SourcePackage.ResXmlRoot.PackageName))) Then

            ' The saved log is named after the package when one was read, otherwise after the
            ' assembly.
            s_logFileName = g_o_updateRunner.SourcePackage.ResXmlRoot.PackageName

        End If

        ' Save file
        Dim ofile_saveLogFile As New SaveFileDialog()
        With ofile_saveLogFile
            .DefaultExt = "Log"
            .FileName = s_logFileName
            .AddExtension = True
            .CheckFileExists = False
            .CheckPathExists = True
            .Filter = "Text Files (*.txt)|*.txt"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' The user confirms an overwrite in the dialog, so the copy below overwrites the
            ' target.
            .OverwritePrompt = True

        End With

        If (ofile_saveLogFile.ShowDialog() = DialogResult.OK) Then
            ' We can overwrite safely
            System.IO.File.Copy(ModMain.GetLogFullPath, ofile_saveLogFile.FileName, True)
        End If
    End Sub

    ''' <summary>
    ''' Selection of update mode : update PEP or update Custom folder
    ''' </summary>
    ''' <remarks>Method common to radio button : A fired radio button will fire all other buttons including itself!</remarks>
    Private Sub RdbUpdate_CheckedChanged(sender As Object, e As EventArgs) Handles RdbUpdateToPep.CheckedChanged, RdbUpdateToCustomFolder.CheckedChanged
        ' The sender is always one of the two radio buttons wired to this handler, so rdb_sender
        ' is never Nothing here.
        Dim rdb_sender As RadioButton = TryCast(sender, RadioButton)
        rdb_sender.FlatAppearance.BorderSize = 0

        ' Set Effect
        With rdb_sender
            Select Case .Checked
                Case True
                    .ForeColor = Color.FromArgb(105, 105, 238)
                    .Font = New Font(.Font, FontStyle.Bold)
                    .Cursor = Cursors.Default
                    Exit Select
                Case Else
                    .ForeColor = Color.Black
                    .Font = New Font(.Font, FontStyle.Bold)
                    .Cursor = Cursors.Hand
                    Exit Select
            End Select
        End With

        ' Set visibility
        PnlCustomFolder.Visible = RdbUpdateToCustomFolder.Checked
        PnlPepInfo.Visible = RdbUpdateToPep.Checked

        ' GetValueOrDefault(False) treats "no update yet" like a failed update, so the button
        ' stays visible. Only a successful update hides it.
        BtnUpdateCustom.Visible = RdbUpdateToCustomFolder.Checked _
        And Not m_b_lastUpdateResult.GetValueOrDefault(False)
        BtnUpdatePep.Visible = RdbUpdateToPep.Checked _
        And Not m_b_lastUpdateResult.GetValueOrDefault(False)
    End Sub

    ''' <summary>
    ''' Mouse hover
    ''' </summary>
    Private Sub RdbUpdate_MouseHover(sender As Object, e As EventArgs) Handles RdbUpdateToPep.MouseEnter, RdbUpdateToCustomFolder.MouseEnter
        Dim rdb_sender As RadioButton = TryCast(sender, RadioButton)

        ' Only an unchecked button gets the hover underline; the checked one keeps its bold style.
        If Not rdb_sender.Checked Then
            rdb_sender.Font = New Font(rdb_sender.Font, FontStyle.Underline Or FontStyle.Bold)
        End If

    End Sub

    ''' <summary>
    ''' Mouse leave
    ''' </summary>
    Private Sub RdbUpdate_MouseLeave(sender As Object, e As EventArgs) Handles RdbUpdateToPep.MouseLeave, RdbUpdateToPep.MouseUp, RdbUpdateToCustomFolder.MouseLeave, RdbUpdateToCustomFolder.MouseUp
        Dim rdb_sender As RadioButton = TryCast(sender, RadioButton)

        If Not rdb_sender.Checked Then
            rdb_sender.Font = New Font(rdb_sender.Font, FontStyle.Bold)
        End If

    End Sub

    ''' <summary>
    ''' When clicking on the text box
    ''' </summary>
    Private Sub TxtRootOutputFolderClick(sender As Object, e As EventArgs) Handles TxtRootOutputFolder.Click
        ' A click on the empty read-only box opens the folder browser; once a folder is set, a
        ' click no longer reopens it.
        If TxtRootOutputFolder.Text.Length <= 0 Then
            BtnBrowseClick(sender, e)
        End If
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Reset every user setting 
    ''' <remarks>This doesn't clear the log textbox</remarks>
    ''' </summary>
    Private Sub ResetForm()
        TsUpdateProgress.Visible = False
        TxtPepVersion.Text = "[PEP not found on this computer]"
        TxtPepFolder.Text = "[PEP not found on this computer]"
        TxtApdStatus.Text = String.Empty
        TxtRootOutputFolder.Text = String.Empty
        BtnUpdateCustom.Enabled = False
    End Sub

    ''' <summary>
    ''' Fill user setting by parsing the PEP folder, the APD package...
    ''' </summary>
    Private Sub FillForm()

        ' Get form title
        MyBase.Text = String.Format("{0} Update performance data ", _
                                    Application.ProductName)

        TsStatusCopyright.Text = ModAssembly.CurrentAssemblyInfo.Copyright
        With g_o_updateRunner
            ' PEP detected on the computer
            If (.PepInfo IsNot Nothing) Then
                TxtPepFolder.Text = .PepInfo.ApplicationDirectory
                ' Only major.minor is shown, for example 5.3.1200.0 gives "5.3".
                TxtPepVersion.Text = .PepInfo.BinaryVersion.ToString(2)
            End If

            ' Default package status
            TxtApdStatus.Text = "Failed"

            ' Set the user default output path
            If String.IsNullOrEmpty(TxtRootOutputFolder.Text) Then
                TxtRootOutputFolder.Cursor = Cursors.IBeam
            End If

            ' If there is a package in the same folder than the exe and the package is valid
            If (g_o_updateRunner.SourcePackage IsNot Nothing AndAlso _
                g_o_updateRunner.SourcePackage.IsValid) Then

                ' The status reads "Checked" only when a source package exists and is valid;
                ' otherwise it stays "Failed".
                TxtApdStatus.Text = "Checked"
                RdbUpdateToCustomFolder.Enabled = True
            End If

            ' Indicate the current update "mode"
            BtnUpdatePep.Enabled = g_o_updateRunner.IsValid
            ' When the runner is not valid, the log panel takes the place of the picture.
            PnlLog.Visible = Not (g_o_updateRunner.IsValid)
            PicSeat.Visible = g_o_updateRunner.IsValid
        End With
    End Sub

#End Region

End Class
