Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program keeps its state in shared fields and default form instances, so the tests share
''' one start: a fresh working folder (where race2.db and noise.db are created) and the main
''' window loaded by its own FormMain_Load, as the program starts.
''' </summary>
Friend Module Home

    Private mStarted As Boolean
    Private mAnswerTimer As Threading.Timer

    Public ReadOnly Property Played As String
        Get
            Return IO.Path.Combine(Environment.CurrentDirectory, "played.raw")
        End Get
    End Property

    ''' <summary>How the tests answer the program's message boxes, as a user would click.</summary>
    Public Property Answer As Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK

    ''' <summary>Tests run on several threads, so the boxes are answered on their own.</summary>
    Private Sub AnswerBoxes(ByVal pState As Object)
        For Each lForm As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
            If lForm.GetType().Name.StartsWith("MessageBox") AndAlso lForm.IsHandleCreated Then lForm.BeginInvoke(Sub() lForm.DialogResult = Answer)
        Next
    End Sub

    ''' <summary>The track name FormMain_Load put in the title, as Config may change it later.</summary>
    Public Property TrackNameAtStart As String

    Public ReadOnly Property Forms As Global.Race.My.MyProject.MyForms
        Get
            Return Global.Race.My.MyProject.Forms
        End Get
    End Property

    Private mUi As Windows.Forms.Control

    ''' <summary>
    ''' Default form instances belong to the thread that asks for them, and the program reaches
    ''' its forms through them; so every test runs on one thread with a message loop, as the
    ''' program's own code runs on its UI thread.
    ''' </summary>
    Public Sub OnUi(ByVal pTest As Action)
        If mUi Is Nothing Then
            Dim lReady As New Threading.ManualResetEvent(False)
            Dim lThread As New Threading.Thread(Sub()
                                                    mUi = New Windows.Forms.Control()
                                                    mUi.CreateControl()
                                                    lReady.Set()
                                                    Windows.Forms.Application.Run()
                                                End Sub) With {.IsBackground = True}
            lThread.SetApartmentState(Threading.ApartmentState.STA)
            lThread.Start()
            lReady.WaitOne()
        End If
        Dim lError As Exception = Nothing
        mUi.Invoke(Sub()
                       Try
                           pTest()
                       Catch ex As Exception
                           lError = ex
                       End Try
                   End Sub)
        If lError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(lError).Throw()
    End Sub

    Public ReadOnly Property Main As FormMain
        Get
            If Not mStarted Then
                mStarted = True
                ' Loads the native SQLite library from the test folder before the working folder moves.
                Call New System.Data.SQLite.SQLiteConnection().Dispose()
                Dim lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "race-tests-" & Guid.NewGuid.ToString("N"))
                IO.Directory.CreateDirectory(lDir)
                Environment.CurrentDirectory = lDir
                mAnswerTimer = New Threading.Timer(AddressOf AnswerBoxes, Nothing, 200, 200)
                ' The wave files beside the program, and ALSA's file plugin as the sound device
                ' (as the start script sets it): what is played lands in played.raw.
                For Each lWave As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "wave"), "*.wav", IO.SearchOption.AllDirectories)
                    Dim lTo As String = IO.Path.Combine(lDir, lWave.Substring(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c).Length + 1))
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(lTo))
                    IO.File.Copy(lWave, lTo)
                Next
                IO.File.WriteAllText("alsa.conf", "pcm.!default { type file; slave.pcm ""null""; file """ & Played & """; format ""raw"" }" & vbLf)
                Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", "/usr/share/alsa/alsa.conf:" & IO.Path.Combine(lDir, "alsa.conf"))
                Forms.FormMain.Show()
                Windows.Forms.Application.DoEvents()
                TrackNameAtStart = Global.Race.My.MySettings.Default.trackName
            End If
            Return Forms.FormMain
        End Get
    End Property

    ''' <summary>
    ''' An event made as a user makes it: event and class through their dialogs' values, entries
    ''' imported from a tab-separated file, QF heats grouped in entry order by FormEvent. It
    ''' becomes the main window's event with QF 1, its class and heat 1 selected.
    ''' </summary>
    Public Function NewRaceEvent(ByVal pName As String, ByVal pHeatSize As Integer, ByVal ParamArray pTpNos() As String) As CEvent
        Dim lMain As FormMain = Main
        Dim lEvent As New CEvent(FormMain.con) With {.EventName = pName, .CPRaceCount = 0, .QFRaceCount = 2, .FinalRaceCount = 1}
        lEvent.EventID = lEvent.GetNewEventId
        lEvent.Write()
        Dim lClass As New CRaceClass With {.EventId = lEvent.EventID, .ID = 1, .ClassName = "Junior", .QFHeatMaxSize = pHeatSize, .FinalHeatMaxSizeA = pHeatSize, .FinalHeatMaxSize = pHeatSize}
        lClass.Write(FormMain.con)
        Dim lFile As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(lFile, pTpNos.Select(Function(t, i) t & vbTab & "Driver " & (i + 1).ToString))
        Call New CRaceDriver().DriverListImport(FormMain.con, lEvent.EventID, lClass.ID, lFile)
        lEvent.FindByID(lEvent.EventID)
        lMain.mEvent = lEvent
        CallPrivate(Forms.FormEvent, "SetOrderType", FormEvent.TargetGrid.qf, CRaceClass.GridOrder.Input)
        CallPrivate(Forms.FormEvent, "GroupingQF")
        lEvent.ReLoad()
        lEvent.RaceIdentifySetFromCombo(0, 0, 0)
        Return lEvent
    End Function

    ''' <summary>
    ''' Times the selected heat of an event through the decoder's own lap rules: each passing is
    ''' "transponder milliseconds" (decoder time), then the race is stopped.
    ''' </summary>
    Public Sub RunHeat(ByVal pEvent As CEvent, ByVal ParamArray pPassings() As String)
        With pEvent.RaceIdentify
            FormMain.mDecoder.RaceStart(pEvent)
            For Each lPassing As String In pPassings
                Dim lParts() As String = lPassing.Split(" "c)
                FormMain.mDecoder.SetPassData(Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), lParts(0), CLng(lParts(1)), 40, 120, .EventID, .ClassID, .RoundCD, .RoundNum, .HeatName)
            Next
            FormMain.mDecoder.RaceStop()
        End With
    End Sub

    ''' <summary>Waits up to five seconds for a condition the decoder's threads make true.</summary>
    Public Function WaitFor(ByVal pCondition As Func(Of Boolean)) As Boolean
        Dim lLimit As Date = Now.AddSeconds(5)
        Do Until pCondition()
            If Now > lLimit Then Return False
            Threading.Thread.Sleep(50)
            Windows.Forms.Application.DoEvents()
        Loop
        Return True
    End Function

    ''' <summary>Calls a member the forms keep private, as their buttons do.</summary>
    Public Function CallPrivate(ByVal pTarget As Object, ByVal pName As String, ByVal ParamArray pArgs() As Object) As Object
        Dim lMethod As MethodInfo = pTarget.GetType().GetMethod(pName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return lMethod.Invoke(pTarget, If(pArgs.Length = 0 AndAlso lMethod.GetParameters().Length = 2, New Object() {Nothing, EventArgs.Empty}, pArgs))
    End Function

    Public Function Query(ByVal pSql As String, ByVal ParamArray pValues() As Object) As DataTable
        Dim lMain As FormMain = Main
        Using lCommand As New System.Data.SQLite.SQLiteCommand(pSql, FormMain.con)
            For i As Integer = 0 To pValues.Length - 1
                lCommand.Parameters.AddWithValue("@p" & i.ToString, pValues(i))
            Next
            Dim lTable As New DataTable
            Using lAdapter As New System.Data.SQLite.SQLiteDataAdapter(lCommand)
                lAdapter.Fill(lTable)
            End Using
            Return lTable
        End Using
    End Function

End Module
