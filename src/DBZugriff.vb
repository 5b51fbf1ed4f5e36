''' <summary>
''' Holds shared connections, commands and readers for two databases: a SQLite database whose file
''' path comes from the settings, and the MySQL database mptvdb, whose server, user and password
''' come from the settings. Each read open leaves its result in a public reader (SQLReader or
''' TVServerReader) or in AnzahlRead for the caller, and the matching close disposes the command and
''' closes the connection. Because the same objects are reused, each open must be closed before that
''' open runs again. Any failure shows a message box and ends the whole program with End, so callers
''' never get an error back.
''' </summary>
Module DBZugriff
    Public SQLitecon As New SQLite.SQLiteConnection
    Public SQLitecmd As New SQLite.SQLiteCommand
    Public SQLReader As SQLite.SQLiteDataReader
    ''' <summary>
    ''' The count uses its own connection and command, so a count can run while a TVSeries reader is
    ''' still open on SQLitecon.
    ''' </summary>
    Public SQLiteconCount As New SQLite.SQLiteConnection
    Public SQLitecmdCount As New SQLite.SQLiteCommand
    Public MySQLconnect As New MySql.Data.MySqlClient.MySqlConnection
    Public MySQLcommand As New MySql.Data.MySqlClient.MySqlCommand
    Public TVServerReader As MySql.Data.MySqlClient.MySqlDataReader
    ''' <summary>
    ''' Holds the result of the last TVSeriesDBCount and is reset to 0 before each query.
    ''' </summary>
    Public AnzahlRead As Long
    Public MySQLconWrite As New MySql.Data.MySqlClient.MySqlConnection
    Public MySQLcmdWrite As New MySql.Data.MySqlClient.MySqlCommand
#Region "MP TVSeries DB"
    Public Sub TVSeriesDBReadOpen(ByVal SQLString As String)
        Try
            SQLitecon.ConnectionString = "Data Source=" & SettingsFileRead(SettingOption.DBPath_MPTVSeries)
            SQLitecon.Open()
            ' CreateCommand replaces the shared command with one bound to this connection, so the
            ' close method disposes the command that was actually used.
            SQLitecmd = SQLitecon.CreateCommand
            SQLitecmd.CommandText = SQLString
            ' The reader is left open for the caller, who must call TVSeriesDBReadClose once
            ' done reading.
            SQLReader = SQLitecmd.ExecuteReader()
        Catch ex As Exception
            MsgBox("TVSeries DB: " & ex.Message)
            ' This cleanup runs before End, which terminates the application rather than returning
            ' to the caller.
            SQLitecmd.Dispose()

            SQLitecon.Close()
            End
        End Try
    End Sub
    ''' <summary> Schliessen der Abfrage an die DB </summary>
    Public Sub TVSeriesDBReadClose()
        Try

            SQLitecmd.Dispose()
            SQLitecon.Close()
        Catch ex As Exception
            MsgBox("TVSeries DB: " & ex.Message)
            End
        End Try

    End Sub

    ''' <summary> Ausgeben der Anzahl (Count( )) </summary>
    Public Sub TVSeriesDBCount(ByVal SQLString As String)
        Try
            AnzahlRead = 0
            SQLiteconCount.ConnectionString = "Data Source=" & SettingsFileRead(SettingOption.DBPath_MPTVSeries)
            SQLiteconCount.Open()
            SQLitecmdCount = SQLiteconCount.CreateCommand
            SQLitecmdCount.CommandText = SQLString
            ' ExecuteScalar returns the first column of the first row. For example, a COUNT(*)
            ' returning 12 sets AnzahlRead to 12, and with no rows the result is Nothing, which
            ' becomes 0. The connection stays open until TVSeriesDBCountClose runs.
            AnzahlRead = SQLitecmdCount.ExecuteScalar
        Catch ex As Exception
            MsgBox("TVSeries DB: " & ex.Message)
            SQLitecmdCount.Dispose()
            SQLiteconCount.Close()
            End
        End Try
    End Sub
    ''' <summary>Schliessen der Abfrage der Anzahl (Count( )) </summary>
    Public Sub TVSeriesDBCountClose()
        Try

            SQLitecmdCount.Dispose()
            SQLiteconCount.Close()
        Catch ex As Exception
            MsgBox("TVSeries DB: " & ex.Message)
            End
        End Try
    End Sub
#End Region
#Region "TVServer DB"
    ''' <summary>Lesen aus der TV Server DB</summary>
    Public Sub TvServerDBReadOpen(ByVal SQLString As String)
        Try
            ' Only the database name is fixed. Server, user and password are read from the
            ' settings on every call.
            MySQLconnect.ConnectionString = "server=" & SettingsFileRead(SettingOption.Server) & ";" _
               & "uid=" & SettingsFileRead(SettingOption.User) & ";" _
               & "pwd=" & SettingsFileRead(SettingOption.Password) & ";" _
               & "database=" & "mptvdb" & ";"
            MySQLconnect.Open()
            MySQLcommand = MySQLconnect.CreateCommand
            MySQLcommand.CommandText = SQLString
            TVServerReader = MySQLcommand.ExecuteReader()

        Catch ex As Exception
            MsgBox("TVServer DB: " & ex.Message)
            MySQLcommand.Dispose()
            MySQLconnect.Close()
            End
        End Try
    End Sub
    Public Sub TvServerDBReadClose()
        Try

            MySQLcommand.Dispose()
            MySQLconnect.Close()
        Catch ex As Exception
            MsgBox("TVServer DB: " & ex.Message)
            End
        End Try
    End Sub
    ''' <summary>
    ''' Opens, runs and closes within one call, so writes need no separate close method.
    ''' </summary>
    Public Sub TVServerDBWrite(ByVal SQLString As String)
        MySQLconWrite.ConnectionString = "server=" & SettingsFileRead(SettingOption.Server) & ";" _
                   & "uid=" & SettingsFileRead(SettingOption.User) & ";" _
                    & "pwd=" & SettingsFileRead(SettingOption.Password) & ";" _
                    & "database=" & "mptvdb" & ";"
        ' The write command is rebound to the write connection on every call, keeping it apart
        ' from the read connection.
        MySQLcmdWrite.Connection = MySQLconWrite
        Try

            MySQLconWrite.Open()
            MySQLcmdWrite.CommandText = SQLString
            ' ExecuteNonQuery runs statements that return no rows, such as INSERT, UPDATE or
            ' DELETE.
            MySQLcmdWrite.ExecuteNonQuery()
            MySQLconWrite.Close()
        Catch ex As Exception
            MsgBox("TVServer DB: " & ex.Message)
            MySQLcommand.Dispose()
            MySQLconWrite.Close()
            End
        End Try
    End Sub
#End Region
End Module
