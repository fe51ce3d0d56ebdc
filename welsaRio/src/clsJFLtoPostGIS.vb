Imports Npgsql

' A POSTGIS data source. The source's SOURCEFILE is the Npgsql connection string
' (Host=...;Port=...;Database=...;Username=...;Password=...).
Namespace Global.pelrito

    Public Class clsJFLtoPostGIS

        ' Commits every feature of the JFL to the table: a row is made for a new FOID, then the
        ' geometry and each attribute the table has a column for are written.
        Public Sub clsJFLtoPOSTGIS(sJFL As String, sConn As String, sClass As String, sTable As String, sFoidField As String, sGeomField As String, bIs3D As Boolean, sInspection As String)
            ' One connection serves the whole file, so the DateStyle setting below, the column map
            ' and every per-feature statement share one session. No exception is caught here, so a
            ' failing statement ends the run for the rest of the file, and the Using block still
            ' closes the connection.
            Using cn As New NpgsqlConnection(sConn)
                cn.Open()
                ' Dates in the JFL are dd/MM/yyyy.
                Using cmd As New NpgsqlCommand("SET DateStyle TO 'ISO, DMY'", cn)
                    ' DateStyle is a session setting, so it has to run on this connection before
                    ' any CAST of text to a date column. With it, '03/04/2021' is read as 3 April,
                    ' not 4 March.
                    cmd.ExecuteNonQuery()
                End Using
                ' Built once per call. Keys are lower-cased so JFL field names match columns
                ' regardless of case, and the values are the CAST target types used below. If the
                ' FOID field is not a column of the table, the lookup in the INSERT throws
                ' KeyNotFoundException.
                Dim dColumns As Dictionary(Of String, String) = GetColumns(cn, sTable)
                ' Strips a read wrapper so that a field configured as ST_AsText(geom) becomes the
                ' bare column geom. ST_AsText( is removed before AsText(, because the shorter
                ' pattern removed first would leave ST_ behind.
                sGeomField = sGeomField.Replace("ST_AsText(", "").Replace("AsText(", "").Replace(")", "").Trim
                For Each sLine As String In pelritoUtils.ReadAllLines(sJFL)
                    ' Lines without a _FOID, such as blank or header lines, are skipped.
                    Dim sFOID As String = pelritoUtils.ExtractJSONfield("_FOID", sLine)
                    If sFOID = "" Then Continue For
                    ' Creates the row only when no existing FOID, compared as text, equals this
                    ' one, so running the same JFL twice updates the rows instead of duplicating
                    ' them. The FOID arrives as text and is cast to the column's own type, for
                    ' example integer for a numeric FOID column.
                    Execute(cn, "INSERT INTO " & sTable & " (" & sFoidField & ") SELECT CAST(@foid AS " & dColumns(sFoidField.ToLower) & ") WHERE NOT EXISTS (SELECT 1 FROM " & sTable & " WHERE " & sFoidField & "::text=@foid)", sFOID)
                    Dim sGEOM As String = pelritoUtils.ExtractJSONfield("_GEOM", sLine)
                    If sGeomField <> "" AndAlso sGEOM <> "" Then
                        If Not bIs3D Then sGEOM = pelritoMaths.To2D(sGEOM)
                        ' The JFL keeps polygons with single brackets. Doubling every bracket
                        ' turns POLYGON(1 2,3 4,5 6,1 2) into POLYGON((1 2,3 4,5 6,1 2)), the ring
                        ' form that ST_GeomFromText needs. RebuildJFLfromPostGISDBquery does the
                        ' reverse when reading.
                        If sGEOM.StartsWith("POLYGON") Then sGEOM = sGEOM.Replace("(", "((").Replace(")", "))")
                        ' The SRID comes from the geometry column's registration in the current
                        ' schema, so the WKT does not have to carry one.
                        Execute(cn, "UPDATE " & sTable & " SET " & sGeomField & "=ST_GeomFromText(@value,Find_SRID(current_schema()::text,'" & sTable & "','" & sGeomField & "')) WHERE " & sFoidField & "::text=@foid", sFOID, sGEOM)
                    End If
                    For Each sField As String In pelritoUtils.ExtractJSONFieldNames(sLine)
                        ' Skips underscore fields such as _FOID and _GEOM, the geometry column,
                        ' and any JFL field the table has no column for. Extra attributes in the
                        ' file are therefore dropped without an error.
                        If sField.StartsWith("_") OrElse sField.ToLower = sGeomField.ToLower OrElse Not dColumns.ContainsKey(sField.ToLower) Then Continue For
                        ' Only the first |-separated part of the JSON value is written.
                        Dim sValue As String = pelritoUtils.getCSVField(0, pelritoUtils.ExtractJSONfield(sField, sLine), "|")
                        Dim sType As String = dColumns(sField.ToLower)
                        ' NULLIF turns an empty value into NULL before the cast, so a blank does
                        ' not fail a cast to a numeric or date column. There is one UPDATE per
                        ' attribute, each keyed on the FOID text.
                        Execute(cn, "UPDATE " & sTable & " SET " & sField & "=CAST(NULLIF(@value,'') AS " & sType & ") WHERE " & sFoidField & "::text=@foid", sFOID, sValue)
                    Next
                    ' sInspection is a comma-separated triple of table, key field and target
                    ' field. The target field is set to this feature's FOID on every row whose key
                    ' equals the value of the key field in this JFL line, so @foid and @value are
                    ' swapped relative to the other calls.
                    If sInspection <> "" Then
                        Dim sUniqueIDfield As String = pelritoUtils.getCSVField(1, sInspection, ",")
                        Execute(cn, "UPDATE " & pelritoUtils.getCSVField(0, sInspection, ",") & " SET " & pelritoUtils.getCSVField(2, sInspection, ",") & "=@value WHERE " & sUniqueIDfield & "::text=@foid",
                                pelritoUtils.ExtractJSONfield(sUniqueIDfield, sLine), sFOID)
                    End If
                Next
            End Using
        End Sub

        ' The first column of the first row as an Integer; -1 on an error.
        Public Function SimpleQuery(sConn As String, sTable As String, sSQL As String) As Integer
            ' Any failure, whether in connecting or in the SQL, is logged together with the
            ' statement and reported as -1.
            Try
                Using cn As New NpgsqlConnection(sConn)
                    cn.Open()
                    Using cmd As New NpgsqlCommand(sSQL, cn)
                        Return pelritoUtils.ToInt(cmd.ExecuteScalar())
                    End Using
                End Using
            Catch ex As Exception
                pelritoUtils.logtofile("PostGIS:" & ex.Message & " " & sSQL)
                Return -1
            End Try
        End Function

        ' Rows as JFL features: column 0 the FOID, column 1 the geometry as WKT, the rest attributes.
        ' Values are read as text, so that a geometry column that "*" brings reads too.
        Public Function RebuildJFLfromPostGISDBquery(sConn As String, sTable As String, sClass As String, sSQL As String, sJFL As String) As Integer
            Dim iCount As Integer = 0
            Dim sFilterField As String = ""
            ' The style is looked up once and shared by every record. Records are restyled on an
            ' attribute only when sFilterField is no longer empty after this call.
            Dim sStyle As String = ExportHelper.FindAppropiateStyle(sClass, sFilterField)
            Try
                ' The output file is created, replacing any old one, before the query runs. A bad
                ' query therefore leaves an empty or partly written JFL and returns -1, and the
                ' Using block flushes the lines already written.
                Using cn As New NpgsqlConnection(sConn), writer As New IO.StreamWriter(sJFL)
                    cn.Open()
                    Using cmd As New NpgsqlCommand(sSQL, cn) With {.AllResultTypesAreUnknown = True}, reader As NpgsqlDataReader = cmd.ExecuteReader()
                        Do While reader.Read()
                            ' Turns PostGIS WKT into the JFL single-bracket form. POLYGON((1 2, 3
                            ' 4, 1 2)) becomes POLYGON(1 2,3 4,1 2), and a space before a bracket
                            ' is dropped. This is the inverse of the doubling in clsJFLtoPOSTGIS.
                            Dim sWKT As String = reader(1).ToString.Replace("((", "(").Replace("))", ")").Replace(", ", ",").Replace(" (", "(")
                            Dim sRecord As String = "{" & pelritoUtils.mkJSONpair("_CLASS", sClass) & "," & pelritoUtils.mkJSONpair("_FOID", reader(0).ToString) & "," &
                                pelritoUtils.mkJSONpair("_GEOM", sWKT) & "," & pelritoUtils.mkJSONpair("_STYLE", sStyle) & ","
                            ' Columns from index 2 on become attributes named after the result
                            ' column, so the query must put the FOID first and the geometry
                            ' second.
                            For i As Integer = 2 To reader.FieldCount - 1
                                sRecord &= pelritoUtils.mkJSONpair(reader.GetName(i), reader(i).ToString) & ","
                            Next
                            ' A record keeps a comma after its last pair and another after the
                            ' closing brace, the same line shape that RebuildJFLfromDBquery
                            ' writes.
                            sRecord &= "},"
                            If sFilterField <> "" Then ExportHelper.RestyleOnAttribute(sRecord, sFilterField, sClass)
                            writer.WriteLine(sRecord)
                            iCount += 1
                        Loop
                    End Using
                End Using
            Catch ex As Exception
                pelritoUtils.ShowError("Invalid Query:" & Environment.NewLine & sSQL & Environment.NewLine & ex.Message)
                Return -1
            End Try
            Return iCount
        End Function

        ' Rows of name<delim>value<TAB>... text, one row a line, as pelritoDBaccess.Query gives.
        Public Function Query(sConn As String, sTable As String, sSQL As String, sDelim As String) As String
            Dim sbResult As New Text.StringBuilder
            ' On an error the message is only logged, and the rows read before it are still
            ' returned, so a failed query can give empty or partial text.
            Try
                Using cn As New NpgsqlConnection(sConn)
                    cn.Open()
                    Using cmd As New NpgsqlCommand(sSQL, cn), reader As NpgsqlDataReader = cmd.ExecuteReader()
                        Do While reader.Read()
                            For i As Integer = 0 To reader.FieldCount - 1
                                sbResult.Append(reader.GetName(i) & sDelim & reader(i).ToString & vbTab)
                            Next
                            sbResult.Append(Environment.NewLine)
                        Loop
                    End Using
                End Using
            Catch ex As Exception
                pelritoUtils.logtofile("PostGIS:" & ex.Message & " " & sSQL)
            End Try
            Return sbResult.ToString
        End Function

        ' Column names (lower case) and their SQL types.
        Private Function GetColumns(cn As NpgsqlConnection, sTable As String) As Dictionary(Of String, String)
            Dim dColumns As New Dictionary(Of String, String)
            ' Filters on the table name only and lower-cases it, to match how unquoted names are
            ' stored. Same-named tables in other schemas also contribute, and a later row
            ' overwrites an earlier one for the same column name.
            Using cmd As New NpgsqlCommand("SELECT column_name,data_type FROM information_schema.columns WHERE table_name=@value", cn)
                cmd.Parameters.AddWithValue("value", sTable.ToLower)
                Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                    Do While reader.Read()
                        dColumns(reader.GetString(0).ToLower) = reader.GetString(1)
                    Loop
                End Using
            End Using
            Return dColumns
        End Function

        Private Sub Execute(cn As NpgsqlConnection, sSQL As String, sFOID As String, Optional sValue As String = "")
            Using cmd As New NpgsqlCommand(sSQL, cn)
                cmd.Parameters.AddWithValue("foid", sFOID)
                cmd.Parameters.AddWithValue("value", sValue)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
