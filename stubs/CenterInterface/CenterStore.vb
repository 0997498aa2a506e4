' Part of the tracking-number center stand-in (CenterInterface): the center's own record, an SQLite
' file named by the CenterStore setting, of the ranges it granted and the numbers it approved.
Imports Mono.Data.Sqlite
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.CenterInterface

    Friend NotInheritable Class CenterStore

        ''' <summary>The first number of the first range the center grants (11 digits, no check digit).</summary>
        Friend Const FirstNumber As Long = 10000000000L

        Private Shared ReadOnly Lock As New Object

        ''' <summary>Runs work on an open connection to the store inside one transaction, one caller at a time.</summary>
        Friend Shared Function Run(Of T)(work As Func(Of SqliteConnection, T)) As T
            SyncLock Lock
                Dim file As String = SystemContext.GetPath(SystemContext.SysInfo.CenterStore)
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
                Using connection As New SqliteConnection("Data Source=" & file)
                    connection.Open()
                    Execute(connection, "create table if not exists center_grant (member_id text, pc_id text, shikibetsu_cd text, shohin_cd text, no_from integer, no_to integer, granted_at text)")
                    Execute(connection, "create table if not exists center_seen (tsuiseki_no text primary key, base_no integer, user_id text, attributes text, seen_at text)")
                    Using transaction As SqliteTransaction = connection.BeginTransaction()
                        Dim result As T = work(connection)
                        transaction.Commit()
                        Return result
                    End Using
                End Using
            End SyncLock
        End Function

        Friend Shared Function Execute(connection As SqliteConnection, sql As String, ParamArray args As Object()) As Object
            Using command As New SqliteCommand(sql, connection)
                For i As Integer = 0 To args.Length - 1
                    command.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Return command.ExecuteScalar()
            End Using
        End Function

    End Class

End Namespace
