Imports System.Math
Imports System.Drawing.Printing
Imports System.Data.SQLite


Public Class FormConfig

#Region "Variables"
    Public Connection As SQLiteConnection

    ''' <summary>
    ''' Permet de recupere le nom de du com port (en string) 
    ''' </summary>
    ''' <returns>return com name</returns>
    ''' <remarks></remarks>
    Public Function GetComportName() As String
        Dim f As String = ""
        ' Selecting the saved port also changes the combo on the form. It is found by name, as
        ' the list's order changes when ports come and go. With no usable entry the name falls
        ' back to "com1".
        If ComboBoxComPort.Items.Contains(My.Settings.comPortName) Then
            ComboBoxComPort.SelectedItem = My.Settings.comPortName
            f = ComboBoxComPort.Text
        ElseIf My.Settings.comPortName = "" And My.Settings.comPortID < ComboBoxComPort.Items.Count Then
            ' Until a port name has been saved, the saved index selects the port.
            ComboBoxComPort.SelectedIndex = My.Settings.comPortID
            f = ComboBoxComPort.Text
        Else
            ComboBoxComPort.SelectedIndex = -1

        End If
        If f = "" Then
            f = "com1"
        End If
        Return f
    End Function
#End Region

    ''' <summary>
    ''' Diche liste of com name in combobox
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'Cette appel permet au concepteur Windows Form de s'occuper de l'initialisation du formulaire.
        InitializeComponent()
        Dim portnames As String()
        portnames = IO.Ports.SerialPort.GetPortNames()
        ComboBoxComPort.Items.AddRange(portnames)
        TextBoxIpAdd.Visible = False
        LabelIpAdd.Visible = False
        CheckBoxRC2Mode.Visible = True
        ComboBoxComPort.Visible = True
        LabelComPort.Visible = True


    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If TextBoxTrackName.Text = "" Then
            MsgBox(My.Resources.ConfigString1, MsgBoxStyle.Information, "Config")
            TextBoxTrackName.Focus()
            Exit Sub
        End If

        If Not SaveMysettings() Then Exit Sub
        MsgBox(My.Resources.ConfigString2, MsgBoxStyle.Information, "Config")

        Me.Close()
    End Sub
    ''' <summary>
    ''' save data in settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SaveMysettings() As Boolean
        Try
            My.Settings.trackName = TextBoxTrackName.Text
            ' CDbl parses with the current culture and CInt rounds half to even, so "12.5" saves
            ' 12 and "13.5" saves 14. Text that cannot be converted jumps to the Catch, Save is
            ' never reached and the form stays open.
            My.Settings.lapMin = CInt(CDbl(TextBoxMinLap.Text))
            My.Settings.lapMax = CInt(CDbl(TextBoxMaxLap.Text))
            My.Settings.timeReadLang = ComboBoxTimeReadLanguage.SelectedIndex
            My.Settings.soundStartOfRace = ComboBoxSoundRaceStart.SelectedIndex
            If RadioButtonSFFrontOfGrid.Checked Then
                My.Settings.ignoreFirstLapWhenFlagStart = True
            Else
                My.Settings.ignoreFirstLapWhenFlagStart = False
            End If
            My.Settings.comPortID = ComboBoxComPort.SelectedIndex
            My.Settings.comPortName = ComboBoxComPort.Text
            My.Settings.decoderIPAdd = TextBoxIpAdd.Text
            My.Settings.rc2Mode = CheckBoxRC2Mode.Checked
            My.Settings.shutdownPasswd = CheckBoxApplicationShutdown.Checked
            My.Settings.startCallGap = NumericUpDownStartCallGap.Value
            My.Settings.Save()
            Return True

        Catch ex As Exception

            MsgBox(My.Resources.ConfigString3, MsgBoxStyle.Information, "Config")
            Return False
        End Try
    End Function

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The saved values are filled in each time the form is shown, not each time it regains
    ''' focus, so switching away and back keeps unsaved edits.
    ''' </summary>
    Private Sub FormConfig_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Return
        TextBoxTrackName.Text = My.Settings.trackName
        TextBoxMinLap.Text = My.Settings.lapMin.ToString
        TextBoxMaxLap.Text = My.Settings.lapMax.ToString
        ' Saved values outside the list's item range throw here.
        ComboBoxTimeReadLanguage.SelectedIndex = My.Settings.timeReadLang
        ComboBoxSoundRaceStart.SelectedIndex = My.Settings.soundStartOfRace
        If My.Settings.ignoreFirstLapWhenFlagStart Then
            RadioButtonSFFrontOfGrid.Checked = True
        Else
            RadioButtonSFBehindOfGrid.Checked = True
        End If
        ' Selects the saved port in the list read once in New.
        GetComportName()
        TextBoxIpAdd.Text = My.Settings.decoderIPAdd
        CheckBoxRC2Mode.Checked = My.Settings.rc2Mode
        CheckBoxApplicationShutdown.Checked = My.Settings.shutdownPasswd

        ' Value must lie between 1.0 and 3.0, the designer Minimum and Maximum, or the assignment
        ' throws.
        NumericUpDownStartCallGap.Value = My.Settings.startCallGap
        CheckBoxRC2Mode.Visible = True

    End Sub
End Class
