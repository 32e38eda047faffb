' Manages race entries in the m_entry table: loading one by id, inserting with an id taken from
' the sys_id_seq counter, updating, deleting, and a bulk import from a tab-separated file that
' replaces a class's entries. Write draws the id through GetNewDriverId inside the transaction it
' opens with TrStart. If the insert raises a SQLiteException, Write retries once with a number
' derived from that id. NameStrFormtting normalises names so that letters and digits are
' half-width and other text is full-width. The two Sugest overloads look up earlier entries: one
' returns a list that matches prefix filters, and the other fills this instance's name fields from
' TpNo.
Imports System.Data.SQLite

Public Class CRaceDriver
    Public ID As Integer = 0
    Public EventID As Integer = 0
    Public ClassID As Integer = 0
    ''' <summary>
    ''' Write replaces only an empty TpNo with a generated one, so this "0000000" default is
    ''' inserted unchanged.
    ''' </summary>
    Public TpNo As String = "0000000"
    Public DriverName As String = "Driver Name"
    Public DriverSub As String = "Driver Sub" 'フリガナスペース
    Public DriverTeam As String = "Team Name"

    Public CPOrder As Integer = 999
    Public CPHeat As String = "Heat 99"
    Public CPCarNo As Integer = 99

    Public QFOrder As Integer = 999
    Public QFHeat As String = "Heat 99"
    Public QFCarNo As Integer = 99

    Public FinalOrder As Integer = 999
    Public FinalHeat As String = "Heat 99"
    Public FinalCarNo As Integer = 99

    ''' <summary>
    ''' Fills this instance from the m_entry row with the given id, and leaves every field untouched
    ''' unless exactly one row is found. Text columns go through ToString, so a null there becomes
    ''' an empty string. A null order or car number column keeps the value the instance already
    ''' holds, such as the 999 and 99 defaults.
    ''' </summary>
    Public Sub Load(ByVal pConnection As System.Data.SQLite.SQLiteConnection, ByVal pID As Integer)

        Dim iStrSQL As String = "select * from m_entry where id = " & pID.ToString
        Dim iSDataSet As New DataTable

        Dim iSAdp As New System.Data.SQLite.SQLiteDataAdapter(iStrSQL, pConnection)
        iSDataSet.Rows.Clear()

        iSAdp.Fill(iSDataSet)
        iSAdp.Dispose()

        If iSDataSet.Rows.Count = 1 Then
            Dim iRow As DataRow = iSDataSet.Rows(0)
            ID = pID
            ' These columns are assigned without a null check, so they must be filled for any
            ' entry loaded here.
            EventID = iRow("event_id")
            ClassID = iRow("class_id")
            TpNo = iRow("tp_no").ToString
            DriverName = iRow("driver_name").ToString
            DriverSub = iRow("driver_memo").ToString
            DriverTeam = iRow("driver_team").ToString

            If IsDBNull(iRow("cp_order")) = False Then CPOrder = iRow("cp_order")
            CPHeat = iRow("cp_heat").ToString
            If IsDBNull(iRow("cp_car_no")) = False Then CPCarNo = iRow("cp_car_no")

            If IsDBNull(iRow("qf_order")) = False Then QFOrder = iRow("qf_order")
            QFHeat = iRow("qf_heat").ToString
            If IsDBNull(iRow("qf_car_no")) = False Then QFCarNo = iRow("qf_car_no")

            If IsDBNull(iRow("final_order")) = False Then FinalOrder = iRow("final_order")
            FinalHeat = iRow("final_heat").ToString
            If IsDBNull(iRow("final_car_no")) = False Then FinalCarNo = iRow("final_car_no")

            iRow = Nothing

        End If

        iSDataSet.Dispose()

    End Sub

    ''' <summary>
    ''' Inserts this instance as a new entry and overwrites ID with the next sequence value, so
    ''' calling it twice on the same object creates two rows. The BEGIN from TrStart puts the
    ''' counter update and the insert in one transaction when no other transaction is open.
    ''' </summary>
    Public Sub Write(ByVal pConnection As System.Data.SQLite.SQLiteConnection)
        TrStart(pConnection)
        ID = GetNewDriverId(pConnection)

        ' For example, an empty TpNo with new ID 42 gives "0000042", whose last six digits make
        ' "E000042". ID 12345678 gives "E345678", because only the last six digits are kept.
        If TpNo = "" Then
            Dim iTmp As String = ID.ToString("0000000")
            TpNo = "E" & iTmp.Substring(iTmp.Length - 6)
        End If

        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "insert into m_entry(id, event_id, class_id, tp_no, driver_name, " & _
                                                "driver_memo, driver_team, mail_add, cp_order, cp_heat, cp_car_no, " & _
                                                "qf_order, qf_heat, qf_car_no, final_order, final_heat, final_car_no)  values(" & _
                                                ID.ToString & ", " & EventID.ToString & ", " & ClassID.ToString & ", @TpNo, " & _
                                                "@DriverName, @DriverSub, @DriverTeam, '', " & CPOrder.ToString & ", " & _
                                                "@CPHeat, " & CPCarNo.ToString & ", " & QFOrder.ToString & ", " & _
                                                "@QFHeat, " & QFCarNo.ToString & ", " & FinalOrder.ToString & ", " & _
                                                "@FinalHeat, " & FinalCarNo.ToString & ")"
        iCmd.Parameters.AddWithValue("@TpNo", TpNo)
        iCmd.Parameters.AddWithValue("@DriverName", DriverName)
        iCmd.Parameters.AddWithValue("@DriverSub", DriverSub)
        iCmd.Parameters.AddWithValue("@DriverTeam", DriverTeam)
        iCmd.Parameters.AddWithValue("@CPHeat", CPHeat)
        iCmd.Parameters.AddWithValue("@QFHeat", QFHeat)
        iCmd.Parameters.AddWithValue("@FinalHeat", FinalHeat)

        Try
            iCmd.ExecuteNonQuery()
            ' TrCommit swallows its own errors, so a failed commit does not reach the caller.
            TrCommit(pConnection)
        Catch ex As SQLiteException '登録済みのエラー以外は、例外処理ハンドラへスルー
            Dim iTmp As String = ID.ToString("0000000")
            Dim iNewTpNo As String = "E" & iTmp.Substring(iTmp.Length - 6)

            iCmd.CommandText = "insert into m_entry(id, event_id, class_id, tp_no, driver_name, " & _
                                                        "driver_memo, driver_team, mail_add, cp_order, cp_heat, cp_car_no, " & _
                                                        "qf_order, qf_heat, qf_car_no, final_order, final_heat, final_car_no)  values(" & _
                                                        ID.ToString & ", " & EventID.ToString & ", " & ClassID.ToString & ", @NewTpNo, " & _
                                                        "@DriverName, @DriverSub, @DriverTeam, '', " & CPOrder.ToString & ", " & _
                                                        "@CPHeat, " & CPCarNo.ToString & ", " & QFOrder.ToString & ", " & _
                                                        "@QFHeat, " & QFCarNo.ToString & ", " & FinalOrder.ToString & ", " & _
                                                        "@FinalHeat, " & FinalCarNo.ToString & ")"
            ' The @TpNo parameter is still bound from the first attempt, and the new text uses
            ' only @NewTpNo.
            iCmd.Parameters.AddWithValue("@NewTpNo", iNewTpNo)
            iCmd.ExecuteNonQuery()
            TrCommit(pConnection)
        Catch ex As Exception
        Finally
            iCmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when no entry in the same event and class carries this TpNo; the same number in
    ''' another class or event does not count. Write does not perform this check itself.
    ''' </summary>
    Public Function ChkTpNumUnused(ByVal pConnection As System.Data.SQLite.SQLiteConnection) As Boolean
        Dim iStrSQL As String = "select * from m_entry where event_id = " & EventID.ToString & _
                                " and class_id = " & ClassID.ToString & _
                                " and tp_no = @TpNo"
        Dim iSDataSet As New DataTable
        Dim iSAdp As New System.Data.SQLite.SQLiteDataAdapter(iStrSQL, pConnection)
        iSAdp.SelectCommand.Parameters.AddWithValue("@TpNo", TpNo)
        iSDataSet.Rows.Clear()

        iSAdp.Fill(iSDataSet)
        iSAdp.Dispose()

        Dim iUnique As Boolean = False
        If iSDataSet.Rows.Count = 0 Then iUnique = True

        Return iUnique
    End Function

    ''' <summary>
    ''' Rewrites every column of the entry with this ID, including event_id and class_id, so
    ''' changing ClassID moves the entry to another class.
    ''' </summary>
    Public Sub Update(ByVal pConnection As System.Data.SQLite.SQLiteConnection)
        TrStart(pConnection)
        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "update m_entry set event_id = " & EventID.ToString & _
                                              ", class_id = " & ClassID.ToString & _
                                              ", tp_no = @TpNo" & _
                                              ", driver_name = @DriverName" & _
                                              ", driver_memo = @DriverSub" & _
                                              ", driver_team = @DriverTeam" & _
                                              ", mail_add = '', cp_order = " & CPOrder.ToString & _
                                              ", cp_heat = @CPHeat" & _
                                              ", cp_car_no = '" & CPCarNo.ToString & _
                                              "', qf_order = " & QFOrder.ToString & _
                                              ", qf_heat = @QFHeat" & _
                                              ", qf_car_no = '" & QFCarNo.ToString & _
                                              "', final_order = " & FinalOrder.ToString & _
                          ", final_heat = @FinalHeat" & _
                                              ", final_car_no = " & FinalCarNo.ToString & _
                                         " where id = " & ID.ToString
        iCmd.Parameters.AddWithValue("@TpNo", TpNo)
        iCmd.Parameters.AddWithValue("@DriverName", DriverName)
        iCmd.Parameters.AddWithValue("@DriverSub", DriverSub)
        iCmd.Parameters.AddWithValue("@DriverTeam", DriverTeam)
        iCmd.Parameters.AddWithValue("@CPHeat", CPHeat)
        iCmd.Parameters.AddWithValue("@QFHeat", QFHeat)
        iCmd.Parameters.AddWithValue("@FinalHeat", FinalHeat)
        iCmd.ExecuteNonQuery()
        iCmd.Dispose()
        TrCommit(pConnection)

        End Sub

    ''' <summary>
    ''' Deletes by ID alone inside its own transaction, and a missing row is not an error.
    ''' </summary>
    Public Sub Delete(ByVal pConnection As System.Data.SQLite.SQLiteConnection)
        TrStart(pConnection)
        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "delete from m_entry where id = " & ID.ToString
        iCmd.ExecuteNonQuery()
        iCmd.Dispose()
        TrCommit(pConnection)

    End Sub

    ''' <summary>
    ''' Advances the EntryId counter in sys_id_seq and returns its new value; for example, a stored
    ''' 41 becomes 42 and 42 is returned. When no counter row exists, the update changes nothing and
    ''' the select finds no row, so a row with value 1 is inserted and 1 is returned. Write calls
    ''' this after TrStart, so the counter change belongs to the same transaction as the insert.
    ''' </summary>
    Private Function GetNewDriverId(ByVal pConnection As System.Data.SQLite.SQLiteConnection) As Integer
        Dim rValue As Integer = 0
        Dim iID_Name As String = "EntryId"

        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "update sys_id_seq set value = value+1 where id_name = '" & iID_Name & "'"
        iCmd.ExecuteNonQuery()
        iCmd.Dispose()

        iCmd = pConnection.CreateCommand
        iCmd.CommandText = "select * from sys_id_seq where id_name = '" & iID_Name & "'"
        Dim iSdr As SQLiteDataReader = iCmd.ExecuteReader
        iSdr.Read()

        ' HasRows reports whether the query returned anything, whatever Read did. The value is
        ' converted to Integer on assignment.
        If iSdr.HasRows = True Then
            rValue = (iSdr.Item("value")).ToString
        Else
            iCmd = pConnection.CreateCommand
            iCmd.CommandText = "insert into sys_id_seq values('" & iID_Name & "', 1)"
            iCmd.ExecuteNonQuery()
            iCmd.Dispose()
            rValue = 1
        End If
        iSdr.Close()
        iCmd.Dispose()

        Return rValue
    End Function

    ''' <summary>
    ''' Errors are swallowed, so when a transaction is already open the statements that follow
    ''' simply run inside it.
    ''' </summary>
    Private Sub TrStart(ByVal pConnection As SQLiteConnection)
        Try
            Dim rCmd As SQLiteCommand = pConnection.CreateCommand
            rCmd.CommandText = "BEGIN"
            rCmd.ExecuteNonQuery()
            rCmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Commit errors are swallowed here and never reach the caller.
    ''' </summary>
    Private Sub TrCommit(ByVal pConnection As SQLiteConnection)
        Try
            Dim rCmd As SQLiteCommand = pConnection.CreateCommand
            rCmd.CommandText = "COMMIT"
            rCmd.ExecuteNonQuery()
            rCmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every entry of the given event and class with the rows of a UTF-8 tab-separated
    ''' file. Column 1 is the TpNo, column 2 the name, optional column 3 the reading and optional
    ''' column 4 the team. Rows with fewer than two fields are skipped, and each accepted row goes
    ''' through Write, so it gets a fresh ID and its own transaction. An empty file name returns at
    ''' once without deleting anything.
    ''' </summary>
    Public Sub DriverListImport(ByVal pConnection As System.Data.SQLite.SQLiteConnection, ByVal pEventId As Integer, ByVal pClassID As Integer, ByVal pFileName As String)
        If pFileName = "" Then Exit Sub
        Using iTextFieldParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(pFileName, System.Text.Encoding.GetEncoding("UTF-8"))
            ' The delete is committed once the file is open, so a file that cannot be opened
            ' leaves the class's entries as they were.
            TrStart(pConnection)
            DriverAllDelete(pConnection, pEventId, pClassID)
            TrCommit(pConnection)
            'フィールドが引用符で区切られているか
            Try
                'フィールドが引用符で区切られているか。
                'カンマ区切りの場合は、",DelimitedWithQuotes"にする。
                iTextFieldParser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

                'フィールドを区切る文字は tab
                iTextFieldParser.SetDelimiters(vbTab)

                ' This instance is reused for every row. EventID and ClassID are set once, and the
                ' text fields are reset for each row below. The order, heat and car number fields
                ' keep whatever values the instance held before the import.
                EventID = pEventId
                ClassID = pClassID
                While iTextFieldParser.EndOfData = False
                    Dim row As String()
                    Try
                        row = iTextFieldParser.ReadFields()
                        If row.Length >= 2 Then
                            TpNo = row(0)
                            DriverName = NameStrFormtting(row(1))
                            DriverSub = ""
                            DriverTeam = ""
                            ' The reading is normalised like the other names and then converted to
                            ' katakana, so hiragana input is stored as katakana.
                            If row.Length >= 3 Then DriverSub = StrConv(NameStrFormtting(row(2)), vbKatakana)
                            If row.Length >= 4 Then DriverTeam = NameStrFormtting(row(3))
                            ' Write also replaces ID on this instance, so after the import ID
                            ' holds the id of the last row written.
                            Write(pConnection)
                        End If
                    Catch ex As Exception
                        ' A failing or unreadable row shows its message and the import continues.
                        ' Each row is committed on its own, so rows before the failure stay.
                        MsgBox(ex.Message)
                    End Try

                End While
            Catch ex As Exception
            End Try
        End Using

        End Sub

    Private Sub DriverAllDelete(ByVal pConnection As System.Data.SQLite.SQLiteConnection, ByVal pEventId As Integer, ByVal pClassID As Integer)
        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "delete from m_entry where event_id =" & pEventId.ToString & " and class_id = " & pClassID.ToString
        iCmd.ExecuteNonQuery()
        iCmd.Dispose()
    End Sub

    ''' <summary>
    ''' Turns ideographic spaces into ASCII spaces, widens the whole string, then has
    ''' abc123ToHankaku narrow letters, digits and a few symbols back. As a result, half-width
    ''' katakana end up full-width while Latin text ends up half-width; for example, "Ａbc１" is
    ''' widened to all full-width and then narrowed to "Abc1".
    ''' </summary>
    Private Function NameStrFormtting(ByVal pNameStr As String) As String
        Return abc123ToHankaku(StrConv(pNameStr.Replace(ChrW(&H3000), " "), VbStrConv.Wide))
    End Function

    ''' <summary>
    ''' The pattern matches runs of full-width digits, Latin letters, the listed punctuation and the
    ''' ideographic space, and passes each run to myReplacer. Characters outside the class, such as
    ''' kana, kanji or full-width parentheses, stay wide. The Regex is built again on every call.
    ''' </summary>
    Public Shared Function abc123ToHankaku(ByVal s As String) As String
        Dim r As System.Text.RegularExpressions.Regex = _
            New System.Text.RegularExpressions.Regex("[０-９Ａ-Ｚａ-ｚ！／．：，－’" & ChrW(&H3000) & "［］]+")
        Return r.Replace(s, AddressOf myReplacer)
    End Function
    ''' <summary>
    ''' Serves as the MatchEvaluator for abc123ToHankaku and narrows one matched run.
    ''' </summary>
    Public Shared Function myReplacer(ByVal m As System.Text.RegularExpressions.Match) As String
        Return StrConv(m.Value, VbStrConv.Narrow)
    End Function

    ''' <summary>
    ''' Returns the distinct combinations of name, reading, team and TpNo from entries, across all
    ''' events, whose class still exists in m_class. Each non-empty argument adds a filter: TpNo
    ''' must match exactly, and the other three are prefix matches, so "Ta" becomes LIKE 'Ta%'. With
    ''' all four arguments empty, every combination is returned. Results are sorted by reading and
    ''' then name, and each returned object has only those four fields set.
    ''' </summary>
    Public Function Sugest(ByVal pConnection As System.Data.SQLite.SQLiteConnection, ByVal pTpNo As String, ByVal pDriverName As String, ByVal pDriverSub As String, ByVal pDriverTeam As String) As List(Of CRaceDriver)
        Dim rList As New List(Of CRaceDriver)

        Dim iStrSQL As String
        Dim iSDataSet As New DataTable

        Dim iWhere As String
        iWhere = ""
        If pTpNo <> "" Then iWhere = " and e.tp_no=@TpNo " '最多検索ドライバーが設定されていればその登録番号を利用する
        If pDriverName <> "" Then iWhere = iWhere & " and e.driver_name like @DriverName "
        If pDriverSub <> "" Then iWhere = iWhere & " and e.driver_memo like @DriverSub "
        If pDriverTeam <> "" Then iWhere = iWhere & " and e.driver_team like @DriverTeam "

        iStrSQL = "select e.driver_name, e.driver_memo, e.driver_team, e.tp_no from m_entry e, m_class c where e.event_id = c.event_id and e.class_id = c.id" & _
                  iWhere & " group by e.driver_name, e.driver_memo, e.driver_team, e.tp_no order by e.driver_memo, e.driver_name;"

        Dim iSAdp As New System.Data.SQLite.SQLiteDataAdapter(iStrSQL, pConnection)
        ' Parameters are added under the same conditions as the filters above, so every
        ' placeholder in the text has a value.
        If pTpNo <> "" Then iSAdp.SelectCommand.Parameters.AddWithValue("@TpNo", pTpNo)
        If pDriverName <> "" Then iSAdp.SelectCommand.Parameters.AddWithValue("@DriverName", pDriverName & "%")
        If pDriverSub <> "" Then iSAdp.SelectCommand.Parameters.AddWithValue("@DriverSub", pDriverSub & "%")
        If pDriverTeam <> "" Then iSAdp.SelectCommand.Parameters.AddWithValue("@DriverTeam", pDriverTeam & "%")
        iSDataSet.Rows.Clear()

        iSAdp.Fill(iSDataSet)
        iSAdp.Dispose()

        If iSDataSet.Rows.Count > 0 Then
            For iCnt As Integer = 0 To iSDataSet.Rows.Count - 1
                Dim iRow As DataRow = iSDataSet.Rows(iCnt)

                Dim iDecoder As New CRaceDriver
                iDecoder.TpNo = iRow("tp_no").ToString
                iDecoder.DriverName = iRow("driver_name").ToString
                iDecoder.DriverSub = iRow("driver_memo").ToString
                iDecoder.DriverTeam = iRow("driver_team").ToString

                rList.Add(iDecoder)
                iRow = Nothing

            Next
        End If

        Return rList

    End Function

    ''' <summary>
    ''' Fills DriverName, DriverSub and DriverTeam from the entry with the highest id that carries
    ''' this TpNo. It first looks only at classes, in any event, whose name matches this entry's
    ''' class name. If none is found it falls back to any entry with the TpNo, and it returns False
    ''' with the fields unchanged when there is none at all. EventID, ClassID and TpNo must be set
    ''' first.
    ''' </summary>
    Public Function Sugest(ByVal pConnection As System.Data.SQLite.SQLiteConnection) As Boolean
        Dim rBool As Boolean = True
        Dim iStrSQL As String
        Dim iSDataSet As New DataTable

        ' Matching by class name rather than ClassID means an entry from another event counts as a
        ' match when its class has the same name.
        Dim iClassName As String = GetClassName(pConnection)

        '同一登録番号が登録済みであればそのドライバーを持って来る
        iStrSQL = "select e.driver_name, e.driver_memo, e.driver_team, c.class_name, e.tp_no, e.id from m_entry e, m_class c where e.event_id = c.event_id and e.class_id = c.id and e.tp_no=@TpNo and c.class_name = @ClassName order by e.id desc;"
        Dim iSAdp As New System.Data.SQLite.SQLiteDataAdapter(iStrSQL, pConnection)
        iSAdp.SelectCommand.Parameters.AddWithValue("@TpNo", TpNo)
        iSAdp.SelectCommand.Parameters.AddWithValue("@ClassName", iClassName)
        iSDataSet.Rows.Clear()

        iSAdp.Fill(iSDataSet)
        iSAdp.Dispose()

        If iSDataSet.Rows.Count > 0 Then
            Dim iRow As DataRow = iSDataSet.Rows(0)

            DriverName = iRow("driver_name").ToString
            DriverSub = iRow("driver_memo").ToString
            DriverTeam = iRow("driver_team").ToString

            iRow = Nothing

        Else
            iStrSQL = "select * from m_entry where tp_no=@TpNo order by id desc;"
            Dim iSAdp2 As New System.Data.SQLite.SQLiteDataAdapter(iStrSQL, pConnection)
            iSAdp2.SelectCommand.Parameters.AddWithValue("@TpNo", TpNo)
            iSDataSet.Rows.Clear()

            iSAdp2.Fill(iSDataSet)
            iSAdp2.Dispose()

            If iSDataSet.Rows.Count > 0 Then
                Dim iRow2 As DataRow = iSDataSet.Rows(0)

                DriverName = iRow2("driver_name").ToString
                DriverSub = iRow2("driver_memo").ToString
                DriverTeam = iRow2("driver_team").ToString

                iRow2 = Nothing

            Else
                rBool = False
            End If
        End If

        iSDataSet.Dispose()

        Return rBool
    End Function

    ''' <summary>
    ''' Looks up this entry's class name by EventID and ClassID, and returns an empty string when
    ''' the class row is missing.
    ''' </summary>
    Private Function GetClassName(ByVal pConnection As System.Data.SQLite.SQLiteConnection) As String
        Dim rClassName As String = ""
        Dim iStrSQL As String
        Dim iSDataSet As New DataTable

        iStrSQL = "select class_name from m_class where event_id = " & EventID.ToString & " and id = " & ClassID.ToString
        Dim iSAdp As New System.Data.SQLite.SQLiteDataAdapter(iStrSQL, pConnection)
        iSDataSet.Rows.Clear()

        iSAdp.Fill(iSDataSet)
        iSAdp.Dispose()

        If iSDataSet.Rows.Count > 0 Then
            rClassName = iSDataSet.Rows(0)("class_name").ToString
        End If

        iSDataSet.Dispose()

        Return rClassName
    End Function

End Class
