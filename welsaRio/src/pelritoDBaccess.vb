Imports System.Data.OleDb
Imports pelritoDesktopCoordSys.DesktopCoordSysConverter

Partial Public Class pelritoDBaccess

    ''' <summary>
    ''' Wraps one open database connection, SQLite or OleDb, chosen once in the constructor; every
    ''' member then branches on _bLITE and uses only that backend's fields. Reading goes in a fixed
    ''' order: initReader, then Read and the Get* methods while Read returns True, then closeReader;
    ''' Close ends the connection itself.
    ''' </summary>
    Public Class pelritoConnection
        Private _bLITE As Boolean
        Private _cn As OleDbConnection = Nothing
        Private _cnLITE As SQLite.SQLiteConnection = Nothing
        Private _cmd As OleDbCommand
        Private _reader As OleDbDataReader
        Private _cmdLITE As SQLite.SQLiteCommand
        Private _readerLITE As SQLite.SQLiteDataReader
        ''' <summary>
        ''' Only initReader and closeReader set this, when they catch an exception; success never
        ''' clears it, so it can still hold an older error.
        ''' </summary>
        Public sLastErr As String = ""

        ''' <summary>
        ''' The connection is opened here with no Try, so a bad connection string or an unreachable
        ''' file throws to the caller. The ".sqlite" test ignores case: a string naming Job.SQLITE
        ''' picks SQLite, anything else picks OleDb.
        ''' </summary>
        Public Sub New(sConnect As String)
            If sConnect.ToLower.Contains(".sqlite") Then
                _bLITE = True
            Else
                _bLITE = False
            End If
            If _bLITE = True Then
                If _cnLITE Is Nothing Then
                    _cnLITE = New SQLite.SQLiteConnection(sConnect)
                End If
                _cnLITE.Open()
                ' The "K-DB" test is case-sensitive. Strings that hold it open without the spatial
                ' extension; all others must be able to load mod_spatialite or the constructor
                ' throws.
                If sConnect.Contains("K-DB") = False Then
                    Dim X As SQLite.SQLiteCommand = New SQLite.SQLiteCommand(_cnLITE)
                    ' SQLite refuses LoadExtension until extensions are enabled on the open
                    ' connection, so this call must come before the next one.
                    _cnLITE.EnableExtensions(True)
                    _cnLITE.LoadExtension("mod_spatialite")
                End If
            Else
                If _cn Is Nothing Then
                    _cn = New OleDbConnection(sConnect)
                End If
                _cn.Open()
            End If
        End Sub

        ' Values for @p0, @p1 ... in the SQL come in aParams.
        Public Function initReader(sSQL As String, ParamArray aParams() As Object) As Boolean
            Try
                If _bLITE = True Then
                    ' SQLite has no TOP, so every "TOP 1" is cut and LIMIT 1 is added at the end:
                    ' "SELECT TOP 1 foid FROM tblFeatures ORDER BY id" becomes "SELECT  foid FROM
                    ' tblFeatures ORDER BY id LIMIT 1". OleDb text is passed through unchanged.
                    If sSQL.Contains("TOP 1") Then
                        sSQL = sSQL.Replace("TOP 1", "") & " LIMIT 1"
                    End If
                    _cmdLITE = New SQLite.SQLiteCommand(sSQL, _cnLITE)
                    ' Parameters are named by position, so the first value binds @p0 and the
                    ' second @p1; an empty ParamArray binds none.
                    For i As Integer = 0 To aParams.Length - 1
                        _cmdLITE.Parameters.AddWithValue("@p" & i, aParams(i))
                    Next
                    _readerLITE = _cmdLITE.ExecuteReader()
                Else
                    _cmd = New OleDbCommand(sSQL, _cn)
                    For i As Integer = 0 To aParams.Length - 1
                        _cmd.Parameters.AddWithValue("@p" & i, aParams(i))
                    Next
                    _reader = _cmd.ExecuteReader()
                End If
            Catch ex As Exception
                ' Any failure, including a syntax error in sSQL, returns False and keeps the
                ' message instead of throwing; the reader field then keeps its earlier value.
                sLastErr = ex.Message
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Disposes the command and closes the reader of the last initReader, then clears both
        ''' fields. If no reader is open, the Nothing fields raise an exception that ends up as
        ''' False and sLastErr.
        ''' </summary>
        Public Function closeReader() As Boolean
            Try
                If _bLITE Then
                    _cmdLITE.Dispose()
                    _readerLITE.Close()
                    _readerLITE = Nothing
                    _cmdLITE = Nothing
                Else
                    _cmd.Dispose()
                    _reader.Close()
                    _reader = Nothing
                    _cmd = Nothing
                End If
            Catch ex As Exception
                sLastErr = ex.Message
                Return False
            End Try
            Return True
        End Function

        Public Function HasRows() As Boolean
            If _bLITE Then
                Return _readerLITE.HasRows
            Else
                Return _reader.HasRows
            End If
        End Function

        Public Function Read() As Boolean
            If _bLITE Then
                Return _readerLITE.Read()
            Else
                Return _reader.Read
            End If
        End Function

        ''' <summary>
        ''' A DBNull or non-date column makes GetDateTime throw. The catch returns Nothing, which as
        ''' a DateTime is DateTime.MinValue, so callers must test for that value, not for Nothing.
        ''' </summary>
        Public Function GetDate(iInx As Integer) As DateTime
            Dim dtResult As DateTime = Nothing
            If _bLITE Then
                Try
                    dtResult = _readerLITE.GetDateTime(iInx)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Try
                    dtResult = _reader.GetDateTime(iInx)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
            Return dtResult
        End Function

        Public Function GetString(iInx As Integer) As String
            If _bLITE Then
                Try
                    ' For SQLite, the type name the reader reports decides the path: "Byte[]"
                    ' gives "", "Double" and "INTEGER" are read as numbers and formatted in the
                    ' current culture, and anything else is read as text. A read that throws falls
                    ' back to GetValue.ToString, and then to "".
                    If _readerLITE.GetDataTypeName(iInx) = "Byte[]" Then
                        Return ""
                    End If
                    If _readerLITE.GetDataTypeName(iInx) = "Double" Then
                        Return _readerLITE.GetDouble(iInx).ToString
                    End If
                    If _readerLITE.GetDataTypeName(iInx) = "INTEGER" Then
                        Return _readerLITE.GetInt32(iInx).ToString
                    End If
                    Return _readerLITE.GetString(iInx)
                Catch ex As Exception
                    Try
                        Return _readerLITE.GetValue(iInx).ToString
                    Catch Xex As Exception
                        Return ""
                    End Try
                End Try
            Else
                Try
                    ' DBNull.ToString gives "", so an OleDb null looks the same as an empty value.
                    Return _reader.GetValue(iInx).ToString
                Catch ex As Exception
                    Return ""
                End Try
            End If
        End Function

        ''' <summary>
        ''' iInx has no declared type and arrives as Object, hence the CInt. A null, non-integer or
        ''' out-of-range column returns 0, which looks the same as a stored 0.
        ''' </summary>
        Public Function GetInt32(iInx) As Integer
            Try
                If _bLITE Then
                    Return _readerLITE.GetInt32(CInt(iInx))
                Else
                    Return _reader.GetInt32(CInt(iInx))
                End If
            Catch ex As Exception
            End Try
            Return 0
        End Function

        Public Function GetByte(iInx As Integer) As Byte
            If _bLITE Then
                Return _readerLITE.GetByte(iInx)
            Else
                Return _reader.GetByte(iInx)
            End If
        End Function

        ''' <summary>
        ''' Always reads column 1, the second column of the current row, whatever the query selects.
        ''' It copies from the field's start into bArray from index 0 and returns the number of
        ''' bytes read.
        ''' </summary>
        Public Function GetAllBytes(bArray As Byte()) As Long
            If _bLITE Then
                Return _readerLITE.GetBytes(1, 0, bArray, 0, Int32.MaxValue)
            Else
                Return _reader.GetBytes(1, 0, bArray, 0, Int32.MaxValue)
            End If
        End Function

        Public Function FieldCount() As Integer
            If _bLITE Then
                Return _readerLITE.FieldCount
            Else
                Return _reader.FieldCount
            End If
        End Function

        Public Function GetName(iInx As Integer) As String
            If _bLITE Then
                Return _readerLITE.GetName(iInx)
            Else
                Return _reader.GetName(iInx)
            End If
        End Function

        ''' <summary>
        ''' No return type is declared, so the Boolean comes back boxed as Object.
        ''' </summary>
        Public Function IsDBNull(iInx As Integer)
            If _bLITE Then
                Return _readerLITE.IsDBNull(iInx)
            Else
                Return _reader.IsDBNull(iInx)
            End If
        End Function

        ''' <summary>
        ''' Each object is closed only when it is set, and is then cleared, so a second Close does
        ''' nothing. After Close this object can run no further queries.
        ''' </summary>
        Public Sub Close()
            If _bLITE Then
                If _readerLITE IsNot Nothing Then
                    _readerLITE.Close()
                    _readerLITE = Nothing
                End If
                If _cnLITE IsNot Nothing Then
                    _cnLITE.Close()
                    _cnLITE = Nothing
                End If
            Else
                If _reader IsNot Nothing Then
                    _reader.Close()
                    _reader = Nothing
                End If
                If _cn IsNot Nothing Then
                    _cn.Close()
                    _cn = Nothing
                End If
            End If
        End Sub


        Public Sub InsertBlob(sFOID As String, sJSON As String)
            If _bLITE Then
                ' Only an existing row changes: a foid with no row changes nothing and raises no
                ' error. The foid is quoted into the SQL with each single quote doubled, so AB'C
                ' becomes 'AB''C'. The JSON goes in as UTF-8 bytes, bound to the ? marker by
                ' position.
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand("UPDATE tblFeatures SET attribs=? WHERE foid='" & Replace(sFOID, "'", "''") & "'", _cnLITE)
                Dim theBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(sJSON)
                Dim sqlParameter As New SQLite.SQLiteParameter("@attribs", DbType.Binary, theBytes.Length, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, theBytes)
                cmd.Parameters.Add(sqlParameter) ' Since a command is reusable you can add different param classes each time thru your loop and just call .ExecuteNonQuery() to insert multiple blobs
                cmd.ExecuteNonQuery()
            Else
                Dim cmd As OleDbCommand = New OleDbCommand("UPDATE tblFeatures SET attribs=? WHERE foid='" & Replace(sFOID, "'", "''") & "'", _cn)
                Dim pgBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(sJSON)
                ' The OleDb side binds the same bytes as LongVarBinary, again by position, so the
                ' parameter's name does not decide which marker it fills.
                Dim pgParameter As OleDbParameter = New OleDbParameter("@attribs", OleDbType.LongVarBinary, pgBytes.Length, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, pgBytes)
                cmd.Parameters.Add(pgParameter)
                cmd.ExecuteNonQuery()
            End If
        End Sub

        ' Values for @p0, @p1 ... in the SQL come in aParams.
        Public Function ExecuteNonQuery(sSQL As String, ParamArray aParams() As Object) As Integer
            ' Binds @p0, @p1 as initReader does, but without the TOP rewrite and without a Try, so
            ' errors reach the caller. The result is the row count the provider reports.
            If _bLITE Then
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand(sSQL, _cnLITE)
                For i As Integer = 0 To aParams.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, aParams(i))
                Next
                Return cmd.ExecuteNonQuery()
            Else
                Dim cmd As OleDbCommand = New OleDbCommand(sSQL, _cn)
                For i As Integer = 0 To aParams.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, aParams(i))
                Next
                Return cmd.ExecuteNonQuery
            End If
        End Function

        ''' <summary>
        ''' The Object result is converted to Integer on return. No row gives Nothing, which
        ''' converts to 0. A DBNull or non-numeric result throws inside the Try and returns -1, as
        ''' SQL errors do, so a stored -1 looks like a failure.
        ''' </summary>
        Public Function ExecuteScalar(sSQL As String) As Integer
            Try
                If _bLITE Then
                    Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand(sSQL, _cnLITE)
                    Return cmd.ExecuteScalar
                Else
                    Dim cmd As OleDbCommand = New OleDbCommand(sSQL, _cn)
                    Return cmd.ExecuteScalar
                End If
            Catch ex As Exception
                Return -1
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Both constructors start a user as active; the empty one sets every string to "" so that no
    ''' field of a new instance is Nothing.
    ''' </summary>
    Public Class clsUser
        Public sName As String
        Public sEmail As String
        Public sUserFolder As String
        Public bActive As Boolean

        Public Sub New(sName As String, sEmail As String, sUserFolder As String)
            Me.sName = sName
            Me.sEmail = sEmail
            Me.sUserFolder = sUserFolder
            Me.bActive = True
        End Sub

        Public Sub New()
            Me.sName = ""
            Me.sEmail = ""
            Me.sUserFolder = ""
            Me.bActive = True
        End Sub

    End Class

End Class
