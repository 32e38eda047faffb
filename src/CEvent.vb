''' <summary>
''' Loads, edits and stores one race event and its classes in an SQLite database, and turns the
''' user's round, class and heat choices into the settings of the race to run. FindByID clears all
''' state, reads the m_event row and the m_class rows, then builds the text lists CmbRoundList and
''' CmbClassList. The same position in CmbClassList and ClassList refers to the same class, and the
''' round and class texts are later parsed back by fixed offsets. RaceIdentifySetFromCombo fills the
''' shared RaceIdentify object, rebuilds CmbHeatList and sets the Current values and RaceNum that
''' the read-only properties expose. Write, Update and Delete wrap their statement in a BEGIN/COMMIT
''' pair, and the Update...DriverList methods refill DataTables from m_entry in place.
''' </summary>
Public Class CEvent
    Private _connection As New SQLite.SQLiteConnection()

    ''' <summary>
    ''' Filled only by GetEventNameList, highest id first; FindByID and ClearEvent do not touch it.
    ''' </summary>
    Public EventNameList As New List(Of EventInfoBasic)

    Public EventID As Integer = 0
    Public EventName As String = ""
    Public Firstdate As Date = Today
    Public EventDates As Integer = 1
    Public CPRaceCount As Integer = 0
    ''' <summary>
    ''' These starting values of 2 QF rounds and 1 final hold only for a new object; ClearEvent, run
    ''' by FindByID and Delete, sets all three round counts to 0 before any row is read.
    ''' </summary>
    Public QFRaceCount As Integer = 2
    Public FinalRaceCount As Integer = 1

    ''' <summary>
    ''' Holds one CRaceClass per m_class row of this event, in ascending id order. Index i here and
    ''' index i in CmbClassList describe the same class, which RaceIdentifySetFromCombo and
    ''' ComboIndexToRaceType rely on.
    ''' </summary>
    Public ClassList As New List(Of CRaceClass)

    ''' <summary>
    ''' Display texts built by SetCmbList and RaceIdentifySetFromCombo in the forms "CP n", "QF n",
    ''' "Final n", "id: name", "Heat n" and "Main X". Other methods decode a selection by reading
    ''' the first two characters and the fixed offset after the prefix, so changing these texts
    ''' breaks that parsing.
    ''' </summary>
    Public CmbRoundList As New List(Of String)
    Public CmbClassList As New List(Of String)
    Public CmbHeatList As New List(Of String)
    ''' <summary>
    ''' A single instance that RaceIdentifySetFromCombo overwrites on each call; holders of the
    ''' RaceIdentify reference see every later change.
    ''' </summary>
    Private _raceIdentify As New CRaceIdentify
    Public ReadOnly Property RaceIdentify() As CRaceIdentify
        Get
            Return _raceIdentify
        End Get
    End Property
    ''' <summary>
    ''' Set together by RaceIdentifySetFromCombo from the selected class and round; until it runs
    ''' they hold their type defaults.
    ''' </summary>
    Private _currentRaceMode As Race.CDecoder_Base.RaceModeType
    Private _currentStartMode As CDecoder_Base.StartModeType
    Private _currentRaceType As CRaceClass.RaceType
    Private _currentRaceTime As Integer
    Private _currentRaceLap As Integer
    Private _currentRaceCount As Integer
    Private _currentGridOrder As CRaceClass.GridOrder
    Private _currentRaceNum As Integer
    Public ReadOnly Property CurrentRaceMode() As CDecoder_Base.RaceModeType
        Get
            Return _currentRaceMode
        End Get
    End Property
    Public ReadOnly Property CurrentStartMode() As CDecoder_Base.StartModeType
        Get
            Return _currentStartMode
        End Get
    End Property
    Public ReadOnly Property CurrentRaceType() As CRaceClass.RaceType
        Get
            Return _currentRaceType
        End Get
    End Property
    Public ReadOnly Property CurrentRaceTime() As Integer
        Get
            Return _currentRaceTime
        End Get
    End Property
    Public ReadOnly Property CurrentRaceLap() As Integer
        Get
            Return _currentRaceLap
        End Get
    End Property
    Public ReadOnly Property CurrentRaceCount() As Integer
        Get
            Return _currentRaceCount
        End Get
    End Property
    ''' <summary>
    ''' Exposes the GridOrder enum value converted to its Integer.
    ''' </summary>
    Public ReadOnly Property CurrentGridOrder() As Integer
        Get
            Return _currentGridOrder
        End Get
    End Property

    Public ReadOnly Property RaceNum() As Integer
        Get
            Return _currentRaceNum
        End Get
    End Property
    ''' <summary>
    ''' Each table is created once and refilled in place by its Update method, so a control bound to
    ''' the property keeps the same object across refreshes.
    ''' </summary>
    Private _dataTableDriverList As New DataTable
    Private _dataTableCPDriverList As New DataTable
    Private _dataTableQFDriverList As New DataTable
    Private _dataTableFinalDriverList As New DataTable

    ''' <summary>
    ''' The passed connection is kept and every query here runs on it; this class neither opens nor
    ''' closes it.
    ''' </summary>
    Sub New(ByVal pConnection As SQLite.SQLiteConnection)
        _connection = pConnection
    End Sub

    ''' <summary>
    ''' ClearEvent runs first because GetClassInfo appends to ClassList; without it a reload would
    ''' duplicate classes. If no m_event row has this id, the event fields keep the cleared values
    ''' while EventID still holds pId.
    ''' </summary>
    Public Sub FindByID(ByVal pId As Integer)
        ClearEvent()
        EventID = pId

        GetEventInfo(pId)
        GetClassInfo(pId)

        SetCmbList()

    End Sub
    ''' <summary>
    ''' Rereads everything for the current EventID, dropping unsaved in-memory edits.
    ''' </summary>
    Public Sub ReLoad()
        FindByID(EventID)
    End Sub
    ''' <summary>
    ''' Any exception from BEGIN is caught and discarded, so the caller goes on to its statement
    ''' whether or not a transaction was opened.
    ''' </summary>
    Private Sub TrStart()
        Try
            Dim HControlCommand = _connection.CreateCommand()
            HControlCommand.CommandText = "BEGIN"
            HControlCommand.ExecuteNonQuery()
            HControlCommand.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Works like TrStart for COMMIT: a failure is swallowed and the caller is not told.
    ''' </summary>
    Private Sub TrCommit()
        Try
            Dim HControlCommand = _connection.CreateCommand()
            HControlCommand.CommandText = "COMMIT"
            HControlCommand.ExecuteNonQuery()
            HControlCommand.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Increments the "EventId" row of sys_id_seq and reads the new value back, so each call
    ''' returns one more than the value stored before it. When the row is missing, the update
    ''' changes nothing, the read finds no rows, and a row with value 1 is inserted and 1 returned;
    ''' the next call then updates it to 2.
    ''' </summary>
    Public Function GetNewEventId() As Integer
        Dim HControlCommand As SQLite.SQLiteCommand
        Dim HControlDataReader As SQLite.SQLiteDataReader
        Dim HId As Integer = 0
        Dim HSeqName As String = "EventId"
        HControlCommand = _connection.CreateCommand
        HControlCommand.CommandText = "update sys_id_seq set value = value+1 where id_name = '" & HSeqName & "'"
        HControlCommand.ExecuteNonQuery()
        HControlCommand.Dispose()

        HControlCommand = _connection.CreateCommand
        HControlCommand.CommandText = "select * from sys_id_seq where id_name = '" & HSeqName & "'"
        HControlDataReader = HControlCommand.ExecuteReader
        ' Read is called before HasRows is checked; HasRows reports whether the query returned any
        ' row at all.
        HControlDataReader.Read()
        If HControlDataReader.HasRows Then
            HId = CInt(HControlDataReader("value").ToString())
        Else
            HControlCommand = _connection.CreateCommand
            HControlCommand.CommandText = "insert into sys_id_seq values('" & HSeqName & "', 1)"
            HControlCommand.ExecuteNonQuery()
            HControlCommand.Dispose()
            HId = 1
        End If
        HControlDataReader.Close()
        HControlCommand.Dispose()

        Return HId

    End Function

    ''' <summary>
    ''' Gives the loaded event a new id from GetNewEventId, appends " copy" to its name and sets
    ''' today's date, then writes each class with the new EventId through CRaceClass.Write. The
    ''' event's own fields change only in memory here; Write stores them as an m_event row under the
    ''' new id.
    ''' </summary>
    Public Sub Copy()
        EventID = GetNewEventId()
        EventName += " copy"
        Firstdate = Today
        For i = 0 To ClassList.Count - 1
            ClassList(i).EventId = EventID
            ClassList(i).Write(FormMain.con)
        Next
    End Sub


    ''' <summary>
    ''' Rewrites every column of the m_event row whose id is EventID; if no such row exists nothing
    ''' changes. Only the name goes through a parameter; numbers are inlined and the date is written
    ''' as yyyy/MM/dd text, which GetEventInfo reads back with CDate. SetCmbList then rebuilds the
    ''' round and class texts from the current counts.
    ''' </summary>
    Public Sub Update()
        Dim HControlCommand As SQLite.SQLiteCommand

        TrStart()

        HControlCommand = _connection.CreateCommand
        HControlCommand.CommandText = "update m_event set id = " & EventID.ToString & ", " & _
            "event_name = @event_name, " & _
            "first_date = '" & Firstdate.ToString("yyyy/MM/dd") & "', " & _
            "event_dates = " & EventDates.ToString & ",  " & _
            "cp_count = " & CPRaceCount.ToString & ", " & _
            "qf_count = '" & QFRaceCount.ToString & "', " & _
            "final_count = " & FinalRaceCount.ToString & _
            " where id = " & EventID.ToString
        ' If(EventName, "") stores an empty string instead of Nothing.
        HControlCommand.Parameters.AddWithValue("@event_name", If(EventName, ""))
        HControlCommand.ExecuteNonQuery()
        HControlCommand.Dispose()

        TrCommit()
        SetCmbList()
    End Sub
    ''' <summary>
    ''' Inserts a new m_event row from the current fields, then refreshes the combo texts. The id is
    ''' EventID as it stands, so it must already be set, for example by GetNewEventId.
    ''' </summary>
    Public Sub Write()
        Dim HControlCommand As SQLite.SQLiteCommand

        TrStart()

        HControlCommand = _connection.CreateCommand
        HControlCommand.CommandText = "insert into m_event(id, event_name, first_date, event_dates, cp_count, qf_count, final_count) " & _
            " values(" & EventID.ToString & ", " & _
            "@event_name, " & _
            "'" & Firstdate.ToString("yyyy/MM/dd") & "', " & _
            EventDates.ToString & ", " & _
            CPRaceCount.ToString & ", " & _
            QFRaceCount.ToString & ", " & _
            FinalRaceCount.ToString & ")"
        HControlCommand.Parameters.AddWithValue("@event_name", If(EventName, ""))
        HControlCommand.ExecuteNonQuery()
        HControlCommand.Dispose()

        TrCommit()
        SetCmbList()

    End Sub

    ''' <summary>
    ''' Keeps the row but flips the sign of its id, e.g. 12 becomes -12, so GetEventNameList, which
    ''' asks for id &gt; 0, no longer lists it. This method leaves the m_class rows untouched, and
    ''' the in-memory state is cleared afterwards.
    ''' </summary>
    Public Sub Delete()
        Dim HControlCommand As SQLite.SQLiteCommand

        TrStart()

        HControlCommand = _connection.CreateCommand
        HControlCommand.CommandText = "update m_event set id = " & CStr(EventID * -1) & " where id = " & EventID.ToString
        HControlCommand.ExecuteNonQuery()
        HControlCommand.Dispose()

        TrCommit()

        ClearEvent()
    End Sub

    ''' <summary>
    ''' Reads the row only when exactly one matches; with none the fields keep the values ClearEvent
    ''' gave them.
    ''' </summary>
    Private Sub GetEventInfo(ByVal pEventId As Integer)
        Dim HSql As String
        Dim HDatatable As New DataTable
        Dim HSqlAdapter As SQLite.SQLiteDataAdapter
        HSql = "select * from m_event where id='" & pEventId.ToString & "'"
        HSqlAdapter = New SQLite.SQLiteDataAdapter(HSql, _connection)
        HSqlAdapter.Fill(HDatatable)
        If 1 = HDatatable.Rows.Count Then
            Me.EventName = CStr(HDatatable.Rows(0)("event_name"))
            ' first_date is held as text in the row and converted back to a Date with CDate.
            Me.Firstdate = CDate(HDatatable.Rows(0)("first_date").ToString())
            Me.EventDates = CInt(HDatatable.Rows(0)("event_dates"))
            Me.CPRaceCount = CInt(HDatatable.Rows(0)("cp_count"))
            Me.QFRaceCount = CInt(HDatatable.Rows(0)("qf_count"))
            Me.FinalRaceCount = CInt(HDatatable.Rows(0)("final_count"))
        End If
        HDatatable.Dispose()

    End Sub

    ''' <summary>
    ''' Rows come ordered by id, so ClassList order is stable and matches the order SetCmbList uses
    ''' for CmbClassList. Each column value is assigned as the Object from the row, relying on
    ''' implicit conversion to the CRaceClass property types.
    ''' </summary>
    Private Sub GetClassInfo(ByVal pEventId As Integer)
        Dim HSql As String
        Dim HDatatable As New DataTable
        Dim HSqlAdapter As SQLite.SQLiteDataAdapter
        HSql = "select * from m_class where event_id='" & pEventId.ToString & "' order by id"
        HSqlAdapter = New SQLite.SQLiteDataAdapter(HSql, _connection)
        HSqlAdapter.Fill(HDatatable)
        For i As Integer = 0 To HDatatable.Rows.Count - 1
            Dim HRaceClass As New CRaceClass
            HRaceClass.ID = HDatatable.Rows(i)("id")
            HRaceClass.EventId = pEventId
            HRaceClass.ClassName = HDatatable.Rows(i)("class_name").ToString()

            HRaceClass.CPRaceMode = HDatatable.Rows(i)("cp_race_mode")
            HRaceClass.CPRaceTime = HDatatable.Rows(i)("cp_race_time")
            HRaceClass.CPRaceType = HDatatable.Rows(i)("cp_race_type")
            HRaceClass.CPStartType = HDatatable.Rows(i)("cp_start_type")
            HRaceClass.CPHeatMaxSize = HDatatable.Rows(i)("cp_heat_max_size")
            HRaceClass.CPHeatCount = HDatatable.Rows(i)("cp_heat_count")
            HRaceClass.CPGridOrder = HDatatable.Rows(i)("cp_grid_order")
            HRaceClass.CPPointNumber = HDatatable.Rows(i)("cp_point_num")

            HRaceClass.QFRaceMode = HDatatable.Rows(i)("qf_race_mode")
            HRaceClass.QFRaceTime = HDatatable.Rows(i)("qf_race_time")
            HRaceClass.QFRaceType = HDatatable.Rows(i)("qf_race_type")
            HRaceClass.QFStartType = HDatatable.Rows(i)("qf_start_type")
            HRaceClass.QFHeatMaxSize = HDatatable.Rows(i)("qf_heat_max_size")
            HRaceClass.QFHeatCount = HDatatable.Rows(i)("qf_heat_count")
            HRaceClass.QFGridOrder = HDatatable.Rows(i)("qf_grid_order")
            HRaceClass.QFPointNumber = HDatatable.Rows(i)("qf_point_num")

            HRaceClass.FinalRaceMode = HDatatable.Rows(i)("final_race_mode")
            HRaceClass.FinalRaceTime = HDatatable.Rows(i)("final_race_time")
            HRaceClass.FinalRaceType = HDatatable.Rows(i)("final_race_type")
            HRaceClass.FinalRaceTimeA = HDatatable.Rows(i)("final_race_time_a")
            HRaceClass.FinalStartType = HDatatable.Rows(i)("final_start_type")
            HRaceClass.FinalHeatMaxSize = HDatatable.Rows(i)("final_heat_max_size")
            HRaceClass.FinalHeatMaxSizeA = HDatatable.Rows(i)("final_heat_max_size_a")
            HRaceClass.FinalHeatCount = HDatatable.Rows(i)("final_heat_count")
            HRaceClass.FinalGridOrder = HDatatable.Rows(i)("final_grid_order")
            HRaceClass.FinalPointNumber = HDatatable.Rows(i)("final_point_num")

            Me.ClassList.Add(HRaceClass)
        Next
        HDatatable.Dispose()

    End Sub


    ''' <summary>
    ''' With CPRaceCount 0, QFRaceCount 2 and FinalRaceCount 1, the round list becomes "QF 1", "QF
    ''' 2", "Final 1", and a class with ID 3 named "Open" becomes "3: Open". CmbHeatList is built in
    ''' RaceIdentifySetFromCombo instead, since its length depends on the selected class and round.
    ''' </summary>
    Private Sub SetCmbList()
        'Round -----
        CmbRoundList.Clear()

        For i = 1 To CPRaceCount
            CmbRoundList.Add("CP " & CStr(i))
        Next
        For i = 1 To QFRaceCount
            CmbRoundList.Add("QF " & CStr(i))
        Next
        For i = 1 To FinalRaceCount
            CmbRoundList.Add("Final " & CStr(i))
        Next

        'Class -----
        CmbClassList.Clear()
        For i = 0 To ClassList.Count - 1
            CmbClassList.Add(ClassList(i).ID.ToString & ": " & ClassList(i).ClassName)
        Next

    End Sub
    Public Function AddClassInfo() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Resets the event fields and empties all lists; EventDates keeps its value.
    ''' </summary>
    Private Sub ClearEvent()
        EventID = 0
        EventName = ""
        Firstdate = Today
        CPRaceCount = 0
        QFRaceCount = 0
        FinalRaceCount = 0

        CmbRoundList.Clear()
        CmbClassList.Clear()
        CmbHeatList.Clear()
        ClassList.Clear()

    End Sub

    ''' <summary>
    ''' Lists every event with a positive id, highest id first, so rows hidden by Delete are
    ''' skipped.
    ''' </summary>
    Public Sub GetEventNameList()
        Dim HSql As String
        Dim HDatatable As New DataTable
        Dim HSqlAdapter As SQLite.SQLiteDataAdapter
        HSql = "select * from m_event where id > 0 order by id desc"
        HSqlAdapter = New SQLite.SQLiteDataAdapter(HSql, _connection)
        HSqlAdapter.Fill(HDatatable)

        With Me.EventNameList
            .Clear()
            For i As Integer = 0 To HDatatable.Rows.Count - 1
                Dim HEventInfo As New EventInfoBasic
                HEventInfo.EventID = HDatatable.Rows(i)("id")
                HEventInfo.EventName = HDatatable.Rows(i)("event_name").ToString()
                HEventInfo.EventFirstDate = HDatatable.Rows(i)("first_date").ToString()
                .Add(HEventInfo)
            Next
        End With
        HDatatable.Dispose()

    End Sub


    ''' <summary>
    ''' pRoundIndex is used without a range check and must be a valid index into CmbRoundList; a
    ''' negative pClassIndex or pHeatIndex means nothing is selected. The round text's prefix sets
    ''' RoundCD, and the number is read after "CP " or "QF " (offset 3) or after "Final " (offset
    ''' 6).
    ''' </summary>
    Public Sub RaceIdentifySetFromCombo(ByVal pRoundIndex As Integer, ByVal pClassIndex As Integer, _
                                        ByVal pHeatIndex As Integer)
        Dim HStrParam() As String

        'Round
        With _raceIdentify
            .EventID = EventID
            Select Case Me.CmbRoundList(pRoundIndex).Substring(0, 2)
                Case "CP"
                    .RoundCD = CDecoder_Base.RoundCdType.rcCP
                    .RoundNum = CInt(CmbRoundList(pRoundIndex).Substring(3))
                    .RoundName = "CP " & .RoundNum.ToString
                Case "QF"
                    .RoundCD = CDecoder_Base.RoundCdType.rcQF
                    .RoundNum = CInt(CmbRoundList(pRoundIndex).Substring(3))
                    .RoundName = "QF " & .RoundNum.ToString
                Case "Fi"
                    .RoundCD = CDecoder_Base.RoundCdType.rcFinal
                    .RoundNum = CInt(CmbRoundList(pRoundIndex).Substring(6))
                    .RoundName = "Final " & .RoundNum.ToString
            End Select
            'Class
            If 0 <= pClassIndex Then
                ' Splitting at ':' gives the ID before the colon and the name after it; only the
                ' piece up to a second colon is kept, so a name containing ':' is cut there.
                HStrParam = CmbClassList(pClassIndex).Split(":")
                .ClassID = CInt(HStrParam(0))
                .ClassName = HStrParam(1).Trim
            Else
                .ClassID = 0
                .ClassName = ""
            End If


            'Heat
            Dim HHeatCount As Integer
            Dim HRoundCd2 As String
            ' The heat list is rebuilt only when a class is selected and ClassList is not empty;
            ' otherwise CmbHeatList keeps its previous items.
            If 0 <= pClassIndex And 0 < ClassList.Count Then
                HHeatCount = 0
                HRoundCd2 = Me.CmbRoundList(pRoundIndex).Substring(0, 2)
                Select Case HRoundCd2
                    Case "CP"
                        HHeatCount = ClassList(pClassIndex).CPHeatCount
                    Case "QF"
                        HHeatCount = ClassList(pClassIndex).QFHeatCount
                    Case "Fi"
                        HHeatCount = ClassList(pClassIndex).FinalHeatCount
                End Select
                Me.CmbHeatList.Clear()
                For i As Integer = 0 To HHeatCount - 1
                    If CmbRoundList(pRoundIndex).Substring(0, 2) = "Fi" Then
                        ' Final heats are listed in reverse letter order: with 3 heats, i = 0, 1,
                        ' 2 gives Chr(67), Chr(66), Chr(65), i.e. "Main C", "Main B", "Main A".
                        CmbHeatList.Add("Main " & Chr(HHeatCount - 1 - i + 65))
                    Else
                        CmbHeatList.Add("Heat " & (i + 1).ToString)
                    End If
                Next
            End If


            ' A heat index past the end of the rebuilt list falls back to the first heat, so
            ' switching to a class with fewer heats still yields a name.
            If 0 <= pHeatIndex And 0 < CmbHeatList.Count Then
                If (pHeatIndex < CmbHeatList.Count) Then
                    .HeatName = CmbHeatList(pHeatIndex)
                Else
                    .HeatName = CmbHeatList(0)
                End If
            Else
                .HeatName = ""
            End If

        End With

        ' The race settings come from the selected class's columns for the chosen round, while the
        ' round count comes from the event.
        If (0 <= pClassIndex) And 0 < Me.ClassList.Count Then
            Select Case _raceIdentify.RoundCD
                Case CDecoder_Base.RoundCdType.rcCP
                    _currentRaceMode = Me.ClassList(pClassIndex).CPRaceMode
                    _currentStartMode = CType(Me.ClassList(pClassIndex).CPStartType, CDecoder_Base.StartModeType)
                    _currentRaceTime = Me.ClassList(pClassIndex).CPRaceTime
                    _currentRaceLap = Me.ClassList(pClassIndex).CPRaceTime
                    _currentRaceType = Me.ClassList(pClassIndex).CPRaceType
                    _currentRaceCount = Me.CPRaceCount
                    _currentGridOrder = Me.ClassList(pClassIndex).QFGridOrder

                Case CDecoder_Base.RoundCdType.rcQF
                    _currentRaceMode = Me.ClassList(pClassIndex).QFRaceMode
                    _currentStartMode = CType(Me.ClassList(pClassIndex).QFStartType, CDecoder_Base.StartModeType)
                    _currentRaceTime = Me.ClassList(pClassIndex).QFRaceTime
                    _currentRaceLap = Me.ClassList(pClassIndex).QFRaceTime
                    _currentRaceType = Me.ClassList(pClassIndex).QFRaceType
                    _currentRaceCount = Me.QFRaceCount
                    _currentGridOrder = Me.ClassList(pClassIndex).FinalGridOrder

                Case CDecoder_Base.RoundCdType.rcFinal
                    _currentRaceMode = Me.ClassList(pClassIndex).FinalRaceMode
                    _currentStartMode = CType(Me.ClassList(pClassIndex).FinalStartType, CDecoder_Base.StartModeType)
                    ' HeatName.Count is its length in characters. For "Main A", Substring(5) is
                    ' "A", which selects FinalRaceTimeA; every other main uses FinalRaceTime.
                    If 0 < _raceIdentify.HeatName.Count Then
                        If _raceIdentify.HeatName.Substring(5) = "A" Then
                            _currentRaceTime = Me.ClassList(pClassIndex).FinalRaceTimeA
                            _currentRaceLap = Me.ClassList(pClassIndex).FinalRaceTimeA
                        Else
                            _currentRaceTime = Me.ClassList(pClassIndex).FinalRaceTime
                            _currentRaceLap = Me.ClassList(pClassIndex).FinalRaceTime
                        End If
                    Else
                        _currentRaceTime = Me.ClassList(pClassIndex).FinalRaceTime
                        _currentRaceLap = Me.ClassList(pClassIndex).FinalRaceTime
                    End If
                    _currentRaceType = Me.ClassList(pClassIndex).FinalRaceType
                    _currentRaceCount = Me.FinalRaceCount
                    ' In a final the grid order is FinalPoint, whatever the class settings hold.
                    _currentGridOrder = CRaceClass.GridOrder.FinalPoint

            End Select
        Else
            'No Class
            _currentRaceMode = CDecoder_Base.RaceModeType.Endurance
            ' Without a class only mode, start mode, time and lap are reset; race type, race count
            ' and grid order keep their previous values.
            _currentStartMode = CDecoder_Base.StartModeType.smStagger
            _currentRaceTime = 0
            _currentRaceLap = 0
        End If
        'Race Num
        Dim HRaceNum As Integer
        ' RaceNum counts heats across classes within the selected round: the heat counts of all
        ' classes before the selected one are summed, then the heat position is added. With
        ' CPHeatCount 3 and 2 for classes 0 and 1, choosing class 1, heat index 0 gives 3 + 0 + 1
        ' = 4. With no class selected the loop is skipped and the result is pHeatIndex + 1.
        HRaceNum = 0
        For i = 0 To pClassIndex - 1
            Select Case _raceIdentify.RoundCD
                Case CDecoder_Base.RoundCdType.rcCP
                    HRaceNum += Me.ClassList(i).CPHeatCount
                Case CDecoder_Base.RoundCdType.rcQF
                    HRaceNum += Me.ClassList(i).QFHeatCount
                Case CDecoder_Base.RoundCdType.rcFinal
                    HRaceNum += Me.ClassList(i).FinalHeatCount
            End Select
        Next
        HRaceNum += pHeatIndex + 1
        _currentRaceNum = HRaceNum

    End Sub
    ''' <summary>
    ''' Returns the ID through pClassID by parsing "id: name"; a negative index yields 0.
    ''' </summary>
    Public Sub ComboIndexToClassId(ByVal pItemIndex As Integer, ByRef pClassID As Integer)

        If 0 <= pItemIndex Then
            Dim HStrParam() As String = CmbClassList(pItemIndex).Split(":")
            pClassID = CInt(HStrParam(0))
        Else
            pClassID = 0
        End If

    End Sub
    ''' <summary>
    ''' Uses the same prefix and offset parsing as RaceIdentifySetFromCombo, and a negative index
    ''' gives CP round 1. An item without a known prefix leaves both ByRef values unchanged.
    ''' </summary>
    Public Sub ComboIndexToRoundCdAndNum(ByVal pItemIndex As Integer, ByRef pRoundCd As CDecoder_Base.RoundCdType, ByRef pRoundNum As Integer)
        If 0 <= pItemIndex Then
            Select Case CmbRoundList(pItemIndex).Substring(0, 2)
                Case "CP"
                    pRoundCd = CDecoder_Base.RoundCdType.rcCP
                    pRoundNum = CInt(CmbRoundList(pItemIndex).Substring(3))
                Case "QF"
                    pRoundCd = CDecoder_Base.RoundCdType.rcQF
                    pRoundNum = CInt(CmbRoundList(pItemIndex).Substring(3))

                Case "Fi"
                    pRoundCd = CDecoder_Base.RoundCdType.rcFinal
                    pRoundNum = CInt(CmbRoundList(pItemIndex).Substring(6))
            End Select
        Else
            pRoundCd = CDecoder_Base.RoundCdType.rcCP
            pRoundNum = 1
        End If

    End Sub
    ''' <summary>
    ''' The class index selects from ClassList and the round index from CmbRoundList; if either is
    ''' negative the result is BestLap.
    ''' </summary>
    Public Sub ComboIndexToRaceType(ByVal pClassIndex As Integer, ByVal pRoundIndex As Integer, ByRef pRaceType As CRaceClass.RaceType)

        If 0 <= pClassIndex And 0 <= pRoundIndex Then
            Select Case CmbRoundList(pRoundIndex).Substring(0, 2)
                Case "CP"
                    pRaceType = ClassList(pClassIndex).CPRaceType
                Case "QF"
                    pRaceType = ClassList(pClassIndex).QFRaceType
                Case "Fi"
                    pRaceType = ClassList(pClassIndex).FinalRaceType
            End Select
        Else
            pRaceType = CRaceClass.RaceType.BestLap
        End If
    End Sub

    ''' <summary>
    ''' Works like ComboIndexToRaceType but takes the round code directly; a code outside the three
    ''' cases leaves pRaceType as passed in.
    ''' </summary>
    Public Sub GetRaceType(ByVal pClassIndex As Integer, ByVal pRoundCD As CDecoder_Base.RoundCdType, ByRef pRaceType As CRaceClass.RaceType)

        If 0 <= pClassIndex Then
            Select Case pRoundCD
                Case CDecoder_Base.RoundCdType.rcCP
                    pRaceType = ClassList(pClassIndex).CPRaceType
                Case CDecoder_Base.RoundCdType.rcQF
                    pRaceType = ClassList(pClassIndex).QFRaceType
                Case CDecoder_Base.RoundCdType.rcFinal
                    pRaceType = ClassList(pClassIndex).FinalRaceType
                Case Else

            End Select
        Else
            pRaceType = CRaceClass.RaceType.BestLap
        End If

    End Sub

    ''' <summary>
    ''' Returns the largest ID in ClassList, or 0 when the list is empty or no ID is above 0. With
    ''' no return type declared, the value comes back as Object.
    ''' </summary>
    Public Function GetMaxClassID()
        Dim HId As Integer = 0
        For i As Integer = 0 To ClassList.Count - 1
            If HId < ClassList(i).ID Then
                HId = ClassList(i).ID
            End If
        Next
        Return HId
    End Function

    Public ReadOnly Property DataTableDriverList() As DataTable
        Get
            Return _dataTableDriverList
        End Get
    End Property

    ''' <summary>
    ''' Clearing the rows before Fill replaces the previous class's entries instead of adding to
    ''' them, while the columns from the first Fill stay. Entries are sorted by driver_memo, then
    ''' driver_name.
    ''' </summary>
    Public Sub UpdateDriverList(ByVal pEventId As Integer, ByVal pClassId As Integer)
        Dim HSql As String
        HSql = "select * from m_entry where event_id = " & pEventId.ToString & " and class_id = " & pClassId.ToString & " order by driver_memo, driver_name "
        Dim HSqlAdapter As New SQLite.SQLiteDataAdapter(HSql, _connection)
        _dataTableDriverList.Rows.Clear()
        HSqlAdapter.Fill(_dataTableDriverList)
        HSqlAdapter.Dispose()
    End Sub

    Public ReadOnly Property DataTableCPDriverList() As DataTable
        Get
            Return _dataTableCPDriverList
        End Get
    End Property
    ''' <summary>
    ''' Only the columns for the CP round are selected, ordered by heat and then car number, so rows
    ''' of one heat sit together.
    ''' </summary>
    Public Sub UpdateCPDriverList(ByVal pEventId As Integer, ByVal pClassId As Integer)
        Dim HSql As String
        HSql = "select id, event_id, class_id, cp_heat, cp_car_no, tp_no, driver_name, driver_memo, driver_team from m_entry where event_id = " & pEventId.ToString & " and class_id = " & pClassId.ToString & " order by cp_heat, cp_car_no "
        Dim HSqlAdapter As New SQLite.SQLiteDataAdapter(HSql, _connection)
        _dataTableCPDriverList.Rows.Clear()
        HSqlAdapter.Fill(_dataTableCPDriverList)
        HSqlAdapter.Dispose()

    End Sub

    Public ReadOnly Property DataTableQFDriverList() As DataTable
        Get
            Return _dataTableQFDriverList
        End Get
    End Property
    ''' <summary>
    ''' Works like UpdateCPDriverList, using the qf_heat and qf_car_no columns.
    ''' </summary>
    Public Sub UpdateQFDriverList(ByVal pEventId As Integer, ByVal pClassId As Integer)
        Dim HSql As String
        HSql = "select id, event_id, class_id, qf_heat, qf_car_no, tp_no, driver_name, driver_memo, driver_team from m_entry where event_id = " & pEventId.ToString & " and class_id = " & pClassId.ToString & " order by qf_heat, qf_car_no "
        Dim HSqlAdapter As New SQLite.SQLiteDataAdapter(HSql, _connection)
        _dataTableQFDriverList.Rows.Clear()
        HSqlAdapter.Fill(_dataTableQFDriverList)
        HSqlAdapter.Dispose()

    End Sub

    Public ReadOnly Property DataTableFinalDriverList() As DataTable
        Get
            Return _dataTableFinalDriverList
        End Get
    End Property
    ''' <summary>
    ''' Works like UpdateCPDriverList, using the final_heat and final_car_no columns.
    ''' </summary>
    Public Sub UpdateFinalDriverList(ByVal pEventId As Integer, ByVal pClassId As Integer)
        Dim HSql As String
        HSql = "select id, event_id, class_id, final_heat, final_car_no, tp_no, driver_name, driver_memo, driver_team from m_entry where event_id = " & pEventId.ToString & " and class_id = " & pClassId.ToString & " order by final_heat, final_car_no "
        Dim HSqlAdapter As New SQLite.SQLiteDataAdapter(HSql, _connection)
        _dataTableFinalDriverList.Rows.Clear()
        HSqlAdapter.Fill(_dataTableFinalDriverList)
        HSqlAdapter.Dispose()

    End Sub

End Class
