Imports System.Data.SQLite
Imports Npgsql

' E1-E3: external data sources of each kind this machine runs (SpatiaLite, PostGIS, the ESRI
' stand-in), set up through DesktopExternalDataSource as the program does.
Public Class ExternalDataTests

    ' The test PostGIS database; .ci/run makes it. PGTEST overrides it.
    Public Shared ReadOnly PostGIS As String = If(Environment.GetEnvironmentVariable("PGTEST"), "Host=127.0.0.1;Port=5432;Database=fdxtest;Username=fdx;Password=fdx")

    ''' <summary>
    ''' Builds three sources: a SpatiaLite table of two signs, S2 with deleteflag 'YES'; a PostGIS
    ''' table of two gullies; and a JFL holding one light. It registers them and writes three saved
    ''' queries. A new DesktopExternalDataSource is returned so it reads the saved details afresh.
    ''' </summary>
    Friend Function MakeSources() As DesktopExternalDataSource
        NewDataRoot()
        Dim sData As String = pelritoUtils.GetMyDaldarixDesktopDataFolder()
        Using cn As New SQLiteConnection("Data Source=" & sData & "/Signs.sqlite")
            cn.Open()
            ' Extensions must be enabled before mod_spatialite can load.
            cn.EnableExtensions(True)
            cn.LoadExtension("mod_spatialite")
            ' AddGeometryColumn makes geom the fourth column, which matches the four values in
            ' each INSERT.
            For Each sSQL As String In {"SELECT InitSpatialMetadata(1)", "CREATE TABLE signs(foid TEXT, RoadName TEXT, deleteflag TEXT)",
                                        "SELECT AddGeometryColumn('signs','geom',27700,'POINT','XY')",
                                        "INSERT INTO signs VALUES('S1','Main St','no',GeomFromText('POINT(100 200)',27700))",
                                        "INSERT INTO signs VALUES('S2','Side Rd','YES',GeomFromText('POINT(300 400)',27700))"}
                Using cmd As New SQLiteCommand(sSQL, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Using cn As New NpgsqlConnection(PostGIS)
            cn.Open()
            ' The table is dropped and rebuilt, so every run starts from the same two gullies.
            For Each sSQL As String In {"CREATE EXTENSION IF NOT EXISTS postgis", "DROP TABLE IF EXISTS gullies",
                                        "CREATE TABLE gullies(foid text, roadname text, depth integer, geom geometry(Point,27700))",
                                        "INSERT INTO gullies VALUES('G1','Main St',3,ST_GeomFromText('POINT(10 20)',27700)),('G2','Side Rd',4,ST_GeomFromText('POINT(30 40)',27700))"}
                Using cmd As New NpgsqlCommand(sSQL, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' This file holds the light, L1, that the Light source returns.
        File.WriteAllLines(sData & "/Map-Lights.JFL", {"{_CLASS:""Light"",_FOID:""L1"",_GEOM:""POINT(5 5)"",RoadName:""Main St""},"})

        Dim ds As New DesktopExternalDataSource
        ' Each source gets its own geometry-to-text expression: AsText for SpatiaLite, ST_AsText
        ' for PostGIS. The SQLite path uses the <DESKTOPDATA> placeholder.
        ds.SaveConnectionDetails("Sign", "SQLITE", "<DESKTOPDATA>\Signs.sqlite", "signs", "foid", "AsText(geom)", "", "", False, False, "", False)
        ds.SaveConnectionDetails("Gully", "POSTGIS", PostGIS, "gullies", "foid", "ST_AsText(geom)", "", "", False, False, "", False)
        ds.SaveConnectionDetails("Light", "ESRI", sData & "\Map.mxd", "Lights", "FOID", "", "", "", False, False, "", False)
        File.WriteAllText(pelritoUtils.GetMyDesktopQueriesFile(),
            "{" & vbCrLf & "NAME:""Signs on road"",DATASOURCE:""Sign"",PARAM1NAME:""RoadName"",QUERY:""SELECT foid,AsText(geom),RoadName FROM <DATASOURCE> WHERE RoadName=<RoadName>"",}," & vbCrLf &
            "{" & vbCrLf & "NAME:""Gullies on road"",DATASOURCE:""Gully"",PARAM1NAME:""roadname"",QUERY:""SELECT foid,ST_AsText(geom),roadname,depth FROM <DATASOURCE> WHERE roadname=<roadname>"",}," & vbCrLf &
            "{" & vbCrLf & "NAME:""Lights"",DATASOURCE:""Light"",PARAM1NAME:""RoadName"",QUERY:""SELECT * FROM <DATASOURCE>"",},")
        Return New DesktopExternalDataSource
    End Function

    <Fact>
    Public Sub E1_SavedQueriesWithAParameterGiveJFLForEachSourceType()
        Dim ds As DesktopExternalDataSource = MakeSources()
        ' Sources are listed in the order they were saved.
        Assert.Equal({"Sign", "Gully", "Light"}, ds.GetListOfExternalSources())
        Dim sJFL As String = pelritoUtils.GetTempFolder() & "/Query.JFL"

        ' Parameters are passed as "name:value". The result is the number of features written to
        ' the JFL.
        Assert.Equal(1, ds.PerformQuery("Signs on road", New List(Of String) From {"RoadName:Main St"}, sJFL))
        Dim sLine As String = File.ReadAllLines(sJFL)(0)
        Assert.Equal("Sign", pelritoUtils.ExtractJSONfield("_CLASS", sLine))
        Assert.Equal("S1", pelritoUtils.ExtractJSONfield("_FOID", sLine))
        Assert.Equal("POINT(100 200)", pelritoUtils.ExtractJSONfield("_GEOM", sLine))

        ' The lowercase parameter matches the PostGIS column names. The extra depth column comes
        ' through as a JSON field.
        Assert.Equal(1, ds.PerformQuery("Gullies on road", New List(Of String) From {"roadname:Side Rd"}, sJFL))
        sLine = File.ReadAllLines(sJFL)(0)
        Assert.Equal("G2", pelritoUtils.ExtractJSONfield("_FOID", sLine))
        Assert.Equal("POINT(30 40)", pelritoUtils.ExtractJSONfield("_GEOM", sLine))
        Assert.Equal("4", pelritoUtils.ExtractJSONfield("depth", sLine))

        ' The Lights query takes no parameter, even though one is named for it.
        Assert.Equal(1, ds.PerformQuery("Lights", New List(Of String), sJFL))
        Assert.Equal("L1", pelritoUtils.ExtractJSONfield("_FOID", File.ReadAllText(sJFL)))

        ' A query with a sub-query (before the "|") runs through without a dialog.
        File.AppendAllText(pelritoUtils.GetMyDesktopQueriesFile(), vbCrLf & "{" & vbCrLf & "NAME:""Kept signs"",DATASOURCE:""Sign"",QUERY:""SELECT foid FROM signs WHERE deleteflag='no'|SELECT foid,AsText(geom),RoadName FROM <DATASOURCE> WHERE foid IN (<SubQuery>)"",},")
        Dim lstShown As New List(Of String)
        ' Every 200 ms the timer records and closes any visible form, so an empty list means no
        ' dialog appeared.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList.ForEach(Sub(f)
                                                                                                                       lstShown.Add(f.Text)
                                                                                                                       f.Close()
                                                                                                                   End Sub)
        tmr.Start()
        Assert.Equal(1, New DesktopExternalDataSource().PerformQuery("Kept signs", New List(Of String), sJFL))
        tmr.Stop()
        Assert.Equal("S1", pelritoUtils.ExtractJSONfield("_FOID", File.ReadAllText(sJFL)))
        Assert.Empty(lstShown)
    End Sub

    <Fact>
    Public Sub E2_CommitAllWritesEditsAndNewFeaturesBackToEachSource()
        Dim ds As DesktopExternalDataSource = MakeSources()
        Dim sJob As String = pelritoUtils.GetTempFolder() & "/Job1.JFL"
        Dim sNow As String = pelritoUtils.StandardDate(Date.Now, True)
        File.WriteAllLines(sJob, {"{Name:""Job1"",User:""ann""},",
            "{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(101 201)"",_EDITTED:""" & sNow & """,RoadName:""High St""},",
            "{_CLASS:""Sign"",_FOID:""S9"",_GEOM:""POINT(7 8)"",_EDITTED:""" & sNow & """,RoadName:""New Rd""},",
            "{_CLASS:""Gully"",_FOID:""G1"",_GEOM:""POINT(11 21)"",_EDITTED:""" & sNow & """,depth:""5""},",
            "{_CLASS:""Gully"",_FOID:""G9"",_GEOM:""POINT(50 60)"",_EDITTED:""" & sNow & """,roadname:""New Rd"",depth:""1""},",
            "{_CLASS:""Light"",_FOID:""L9"",_GEOM:""POINT(6 6)"",_EDITTED:""" & sNow & """,RoadName:""New Rd""},"})
        ' The header line is not a feature, so the five feature lines give 5.
        Assert.Equal(5, New pelritoDBaccess("").InsertJFLintoDB(sJob, "ann"))

        ' Of the five, S1 and G1 update existing rows, while S9, G9 and L9 are new.
        Assert.Equal(5, ds.CommitAll())

        ' Results come back as "column:value", with <TABLE> replaced by the source's table.
        Assert.Contains("RoadName:High St", ds.SimpleQueryWithResults("Sign", "SELECT RoadName FROM <TABLE> WHERE foid='S1'"))
        Assert.Contains("AsText(geom):POINT(7 8)", ds.SimpleQueryWithResults("Sign", "SELECT AsText(geom) FROM <TABLE> WHERE foid='S9'"))
        Assert.Contains("depth:5", ds.SimpleQueryWithResults("Gully", "SELECT depth FROM <TABLE> WHERE foid='G1'"))
        ' PostGIS names an unaliased ST_AsText column st_astext.
        Assert.Contains("st_astext:POINT(50 60)", ds.SimpleQueryWithResults("Gully", "SELECT ST_AsText(geom) FROM <TABLE> WHERE foid='G9'"))
        Dim sJFL As String = pelritoUtils.GetTempFolder() & "/Lights.JFL"
        ' The light source now returns L1 and the committed L9.
        Assert.Equal(2, ds.PerformQuery("Lights", New List(Of String), sJFL))
        ' Committed features are marked exported, so a second commit has nothing to send.
        Assert.Equal(0, ds.CommitAll())
        ' A feature the source cannot take stays unexported, so the next commit sends it again.
        File.WriteAllLines(sJob, {"{Name:""Job1"",User:""ann""},",
            "{_CLASS:""Sign"",_FOID:""S8"",_GEOM:""POINT(9 9)"",_EDITTED:""" & sNow & """,Colour:""Red""},"})
        Assert.Equal(1, New pelritoDBaccess("").InsertJFLintoDB(sJob, "ann"))
        ' The rejected feature is counted again at each commit.
        Assert.Equal(1, ds.CommitAll())
        Assert.Equal(1, ds.CommitAll())
    End Sub

    <Fact>
    Public Sub E3_RemoveDeletesLogsAndDeletesAndTheMultiSourceReportIsWritten()
        Dim ds As DesktopExternalDataSource = MakeSources()
        ' S2, the sign whose deleteflag is 'YES', is removed and logged in a DeleteLogs file named
        ' by the short readable date.
        ds.RemoveDeletes("Sign")
        Assert.DoesNotContain("S2", ds.SimpleQueryWithResults("Sign", "SELECT foid FROM <TABLE>"))
        Dim sLog As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/DeleteLogs/" & pelritoUtils.ShortReadableDate(Date.Now) & ".TXT"
        Assert.Contains("foid:S2", File.ReadAllText(sLog))

        ' The same SQL runs against every source's table. After the removal above, signs count 1
        ' and gullies 2.
        ds.MultiSourceSelect("SELECT count(*) AS n FROM <TABLE>", "REPORT")
        Dim sReport As String = File.ReadAllText(pelritoUtils.GetTempFolder() & "/MultiSQLReport.txt")
        Assert.Contains("n:1", sReport)
        Assert.Contains("n:2", sReport)
    End Sub

    <Fact>
    Public Sub M10_TheGISViewsFilterWithAListOfValuesLoadsEachValueFromPostGIS()
        MakeSources()
        ' The filter names a column and a comma-separated list of values. G1 matches the first
        ' value and G2 the second, so both load.
        pelritoUtils.SetConfigSetting("GISFILTER", "roadname=Main St,Side Rd")
        Dim sView As String = pelritoUtils.GetTempFolder() & "/GISView.TXT"
        File.WriteAllLines(sView, {"Gully"})
        Dim sLoaded As String = ""
        ' A query's error box would wait for a click: it is closed as it shows.
        Dim tmr As New Timer With {.Interval = 200, .Enabled = True}
        ' Only modal forms are closed.
        AddHandler tmr.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        Using q As New ExternalQuery
            AddHandler q.eLoadQueryResults, Sub(sJFL) sLoaded = File.ReadAllText(sJFL)
            q.FullExternalQueryRefresh(sView)
        End Using
        tmr.Dispose()
        Assert.Contains("_FOID:""G1""", sLoaded)
        Assert.Contains("_FOID:""G2""", sLoaded)
    End Sub

End Class
