Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program keeps its state in shared fields and default form instances, so the tests share
''' one start: a fresh working folder (where race2.db and noise.db are created) and the main
''' window loaded by its own FormMain_Load, as the program starts.
''' </summary>
Friend Module Home

    Private mStarted As Boolean

    Public ReadOnly Property Forms As Global.Race.My.MyProject.MyForms
        Get
            Return Global.Race.My.MyProject.Forms
        End Get
    End Property

    Public ReadOnly Property Main As FormMain
        Get
            If Not mStarted Then
                mStarted = True
                ' Loads the native SQLite library from the test folder before the working folder moves.
                Call New System.Data.SQLite.SQLiteConnection().Dispose()
                Dim lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "race-tests-" & Guid.NewGuid.ToString("N"))
                IO.Directory.CreateDirectory(lDir)
                Environment.CurrentDirectory = lDir
                Forms.FormMain.Show()
                Windows.Forms.Application.DoEvents()
            End If
            Return Forms.FormMain
        End Get
    End Property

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
