Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the program at the stand-ins that tests/run.sh starts: SQL Server on 127.0.0.1,1433 (data in
''' $ZALBELIO_RUN/sql), readers on 127.0.0.1:23 and 127.0.0.2:23 (tag files $ZALBELIO_RUN/reader1.txt and
''' reader2.txt) and the web service on 127.0.0.1:7047 (data in $ZALBELIO_RUN/nav).
''' </summary>
Friend Module TestEnvironment

    Friend Const Server As String = "127.0.0.1,1433"
    Friend Const NavUrl As String = "http://127.0.0.1:7047/DynamicsNAV/WS/Codeunit/RFIDIntegration"
    Friend ReadOnly RunFolder As String = Environment.GetEnvironmentVariable("ZALBELIO_RUN")

    ''' <summary>
    ''' A fresh database made by the program's tables script and schema update; the program points at it,
    ''' with the web service configured. The working folder is the program's folder.
    ''' </summary>
    Friend Function NewDatabase() As String
        Dim strName As String = "T" & Guid.NewGuid.ToString("N")
        Dim strErr As String = "", strConnection As String = ""
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        SQLHelper.ExecuteNonQuery(ConnectionString("master"), CommandType.Text, "CREATE DATABASE " & strName)
        gStrCreateTableFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "CreateTables.sql")
        Assert.True(CreateTablesForEnterprise(strErr, strConnection, Server, strName, "sa", "x"), strErr)
        g_strConnectionString = strConnection
        SchemaUpdate()
        clsDbhConfiguration.Insert("wsURL", NavUrl, "Web service url")
        Return strName
    End Function

    Friend Sub SchemaUpdate()
        GetType(mdlStart).GetMethod("SQLServerSchemaUpdate", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
    End Sub

    Friend Function ConnectionString(ByVal strDatabase As String) As String
        Return "Data Source=" & Server & ";Initial Catalog=" & strDatabase & ";Persist Security Info=True;User ID=sa;Password=x"
    End Function

    ''' <summary>Rows of a query on the program's database.</summary>
    Friend Function Query(ByVal strSql As String) As DataRowCollection
        Return SQLHelper.ExecuteDataSet(g_strConnectionString, CommandType.Text, strSql).Tables(0).Rows
    End Function

    Friend Function Open() As SqlConnection
        Dim cn As New SqlConnection(g_strConnectionString)
        cn.Open()
        Return cn
    End Function

    ''' <summary>Imports tags through the program's import, as a tag file's columns give them.</summary>
    Friend Sub ImportTags(ByVal ParamArray strTagNos() As String)
        clsDbhTag.Import(TagFile(strTagNos))
    End Sub

    ''' <summary>A tag file's table with the columns clsDbhTag.Import reads.</summary>
    Friend Function TagFile(ByVal ParamArray strTagNos() As String) As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("Tag")
        For Each strColumn As String In TagColumns
            dt.Columns.Add(strColumn)
        Next
        For Each strTagNo As String In strTagNos
            dt.Rows.Add(strTagNo, "ARGT-" & strTagNo, "12", "3", "P7", "2026", "LOT1", "A", "4", "5", "6", "Oaten hay", "77", "Smith", "Back paddock")
        Next
        Return ds
    End Function

    Friend ReadOnly TagColumns As String() = {"Tag No.", "ARGT Reference No.", "Location Code", "Test Model", "Paddock No.", "Season", "Lot No.", "Level",
                                              "SubArea No.", "Group No.", "Bale No.", "Generic Description", "Grower No.", "Grower Name", "Paddock Name"}

    ''' <summary>The tags the web-service stand-in was sent, each as field name to value.</summary>
    Friend Function SentBaleTags() As List(Of Dictionary(Of String, String))
        Dim lstTags As New List(Of Dictionary(Of String, String))
        Dim strFile As String = Path.Combine(RunFolder, "nav", "BaleTags.txt")
        If Not File.Exists(strFile) Then Return lstTags
        Dim strLines() As String = File.ReadAllLines(strFile)
        Dim strNames() As String = strLines(0).Split(ControlChars.Tab)
        For Each strLine As String In strLines.Skip(1)
            Dim strValues() As String = strLine.Split(ControlChars.Tab)
            lstTags.Add(Enumerable.Range(0, strNames.Length).ToDictionary(Function(i) strNames(i), Function(i) If(i < strValues.Length, strValues(i), "")))
        Next
        Return lstTags
    End Function

    ''' <summary>Lets the UI handle its messages until the condition holds or the time is up.</summary>
    Friend Function WaitFor(ByVal fnCondition As Func(Of Boolean), ByVal intSeconds As Integer) As Boolean
        Dim swWait As Stopwatch = Stopwatch.StartNew
        While swWait.Elapsed.TotalSeconds < intSeconds
            If fnCondition() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Return fnCondition()
    End Function

    Friend Function CallPrivate(ByVal objTarget As Object, ByVal strMethod As String, ByVal ParamArray objArgs() As Object) As Object
        Return objTarget.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objTarget, objArgs)
    End Function

End Module
