' Main window of a lap-timing race application. On load it refuses to run a second copy, opens the
' lap database and the decoder's serial port behind a splash screen, then runs the license checks,
' and only starts its timers when every check passes. The shared fields build the decoder first,
' then take its lap database connection for the license object, so their textual order matters. A
' periodic timer posts a running status and colors a network indicator green or red by whether
' that post succeeded.
Imports System.Data.SQLite          ' Need .NET 4.0
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared initializers run in declaration order, so mDecoder must stay above con and con above
    ''' mLicense; moving either lower would make the next line read a field that is still Nothing.
    ''' </summary>
    Public Shared mDecoder As New CDecoderMylaps(CDecoder_Base.AppModeType.amRace)
    ''' <summary>
    ''' The connection is read from the decoder when the type initializes, before FormMain_Load
    ''' calls DBOpen.
    ''' </summary>
    Public Shared con As SQLiteConnection = mDecoder.DBConnectionLap
    Public Shared mLicense As New CLicense(con, CLicense.AppCodeType.Race)
    Private topTpNo As String 'Top TP Number String
    Private RaceNumMax As Integer ' Max Race Number

    ' Print Related VARs
    Private curPageNumber As Integer
    Private maxPageNumber As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBoxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonAbout As System.Windows.Forms.Button
    Friend WithEvents ButtonConfig As System.Windows.Forms.Button
    Friend WithEvents TextBoxNoise As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMainClock As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMarquee As System.Windows.Forms.TextBox
    Friend WithEvents TabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPageMain As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxTeam As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTimingBoard As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonNextRace As System.Windows.Forms.Button
    Friend WithEvents TextBoxRaceNum As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxTPNum As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMemo As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxHeat As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxClass As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRound As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewPass As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnClass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewMain As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageBLChart As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxBestLapClassSelect As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBestLapChartRange As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonBLChartUpdate As System.Windows.Forms.Button
    Friend WithEvents TabPageNoiseChart As System.Windows.Forms.TabPage
    Friend WithEvents ComboBoxNoiseDateSelect As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonNoiseChartUpdate As System.Windows.Forms.Button
    Friend WithEvents TabPageLapCheck As System.Windows.Forms.TabPage
    Friend WithEvents LabelDriverCount1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLapCheckClass As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewLapCheckDriver As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewLapCheckLap As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewLapCheckSession As System.Windows.Forms.DataGridView
    Friend WithEvents TabPageResult As System.Windows.Forms.TabPage
    Friend WithEvents ButtonResultPrint As System.Windows.Forms.Button
    Friend WithEvents ComboBoxResultClass As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxResultRound As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewResult As System.Windows.Forms.DataGridView
    Friend WithEvents TextBoxNetStatus As System.Windows.Forms.TextBox
    Friend WithEvents TimerPostStatus As System.Windows.Forms.Timer

    ''' <summary>
    ''' Each failed check clears bContinue instead of returning, so the splash, marquee and settings
    ''' steps still run before the single exit decision at the end.
    ''' </summary>
    Private Sub FormMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim bContinue As Boolean = True
        ' The message is shown before exiting so the user learns why the window never opens.
        If PrevInstance() Then
            MessageBox.Show(My.Resources.MainString3)
            ' Mono keeps the closed message box as this form's owned form and finalizes both at exit,
            ' this form's fonts first, so the box's finalizer throws; disposed here, the exit code stays 0.
            Me.Dispose()
            Environment.Exit(0)
            bContinue = False
        End If

        ' Painting the form first keeps it drawn while the splash is up and the slow open steps
        ' block the UI thread.
        Me.Refresh()
        FormSplash.Show()
        ' Each step writes its name to the splash label before running, so a step that hangs
        ' leaves its name on screen.
        FormSplash.LabelStat.Text = "LAP DB Open..."
        mDecoder.DBOpen()

        FormSplash.LabelStat.Text = "LAP Port Open..."
        mDecoder.SerialConnect(FormConfig.GetComportName())

        FormSplash.LabelStat.Text = "load logo..."
        ' The logo is optional; without the file the picture box keeps whatever image the designer
        ' gave it.
        If (System.IO.File.Exists("logo.png") = True) Then
            Me.PictureBoxLogo.Load("logo.png")
        End If

        FormSplash.LabelStat.Text = "load data..."


        FormSplash.LabelStat.Text = "Check License..."

        ' This sets only the starting color; TimerPostStatus recolors the indicator on every tick.
        If CNetwork.IsInternetConnected() Then
            TextBoxNetStatus.BackColor = Color.Green
        Else
            TextBoxNetStatus.BackColor = Color.Red
        End If
        ' The splash is closed before any license message box can appear.
        FormSplash.Close()

        ' The ElseIf chain reports and logs only the first failing check, e.g. a bad PC date means
        ' the expiry and SID checks never run.
        If mLicense.ChkPCDate() = False Then
            mLogger.PostPGStatus("Error", "PC Date")
            MessageBox.Show(My.Resources.MainString4, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bContinue = False
        ElseIf mLicense.ChkExpireDate() = False Then
            mLogger.PostPGStatus("Error", "Expire")
            MessageBox.Show(My.Resources.MainString5, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After an expiry message the about dialog is opened in its license mode before
            ' startup is abandoned.
            DialogAbout.LicenseMode()
            bContinue = False
        ElseIf mLicense.ChkSID() = False Then
            mLogger.PostPGStatus("Error", "SID")
            MessageBox.Show(My.Resources.MainString6, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bContinue = False
        End If

        TextBoxMarquee.ForeColor = Color.White
        TextBoxMarquee.Text = mAddMgs.GetStartupMessage()

        ' Upgrade pulls user settings saved by an earlier install; clearing and saving firstBoot
        ' makes this run once, and it runs even when startup is about to be abandoned.
        If My.Settings.firstBoot = True Then
            My.Settings.Upgrade()
            My.Settings.firstBoot = False
            My.Settings.Save()
        End If

        ' InitItems runs after the clock and status timers start but before the view timer, so the
        ' controls it sets are ready before the main view first refreshes.
        If bContinue = True Then
            TimerUpdateClock.Start()
            TimerPostStatus.Start()
            InitItems()
            TimerUpdateViewMain.Start()
            mLogger.PostPGStatus("PG", "START")
        Else
            ' A nonzero exit code marks a failed license check, unlike the zero used for a
            ' duplicate instance.
            Environment.Exit(-1)
        End If

        DataGridViewLapCheckDriver.Focus()
    End Sub

    ''' <summary>
    ''' The indicator follows the latest post result, and exceptions are logged here so none escape
    ''' the timer's tick handler.
    ''' </summary>
    Private Sub TimerPostStatus_Tick(sender As System.Object, e As System.EventArgs) Handles TimerPostStatus.Tick

        Try
            ' Post LAP status here
            Dim bPost As Boolean = mLogger.PostPGStatus("PG", "RUN")

            If bPost = True Then
                Me.TextBoxNetStatus.BackColor = Color.Green
            Else
                Me.TextBoxNetStatus.BackColor = Color.Red
            End If

        Catch ex As Exception
            mLogger.PostExceptionLog("TimerPostStatus_Tick ", ex.Message)
        End Try
    End Sub

    'Initialize main dialog
    Private Sub InitItems()

        ' The integer 10 is converted to the text "10" by Visual Basic's implicit conversion.
        Me.ComboBoxBestLapChartRange.Text = 10
        Me.ComboBoxBestLapClassSelect.Text = "< ALL >"
        ComboBoxLapCheckClass.Text = "< ALL >"

        ComboBoxNoiseDateSelect.SelectedItem = "< Today >"

        ' The network indicator is shown only when the lapMail setting is on, though the timer
        ' still posts and recolors it while hidden.
        TextBoxNetStatus.Visible = My.Settings.lapMail

        ' print information in top of the main dialog on Console
        PrintVerNameAndTrackName()

        ' The about dialog's labels are filled once here, so license text changed later is not
        ' reflected until the next start.
        DialogAbout.LabelLicense.Text = mLicense.LicenseText
        DialogAbout.LabelPCName.Text = "PC Name: " + mLogger.GetPCName()
        Me.ComboBoxPointRound.SelectedIndex = 0
        Me.ComboBoxPointRoundEffective.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Counts running processes sharing this process's name; the current process is always in the
    ''' list, so more than one means another copy is running. Any unrelated process with the same
    ''' name also counts.
    ''' </summary>
    Public Shared Function PrevInstance() As Boolean

        ' Remember whether or not there was a previous instance of the
        ' running application. Next we’ll examine running processes to
        ' determine if we’re the only instance of the application

        If System.Diagnostics.Process.GetProcessesByName( _
           System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' Assigning to the function name sets the value that is returned.
            PrevInstance = True             ' Prior Instance Exists
        Else
            PrevInstance = False            ' No prior instance
        End If

    End Function

End Class
