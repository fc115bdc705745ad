Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' The trans_lock table (App_Data/schema.sql) behind the three lock classes, one row a lock.
    ''' </summary>
    Friend Module SessionLockData
        Private Const LockColumns As String = "ops_processdt, opn_orasid, opn_oraserial, opc_machine, opc_osuser, uscalias, docalias, op_no, pt_no, do_code, vsc_slnouniq, trc_screen, trc_websessionid"

        Friend Function Query(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LockDb").ConnectionString)
                con.Open()
                Using cmd As New NpgsqlCommand(sql, con)
                    For i As Integer = 0 To values.Length - 1
                        cmd.Parameters.AddWithValue("p" & i, values(i))
                    Next
                    Dim dt As New DataTable()
                    dt.Load(cmd.ExecuteReader())
                    Return dt
                End Using
            End Using
        End Function

        ''' <summary>The locks of one type, for one hospital or, with no hospital code, for all.</summary>
        Friend Function FetchLocks(ByVal lockType As Integer, ByVal hoCode As String) As DataTable
            If hoCode Is Nothing Then
                Return Query("SELECT " & LockColumns & " FROM trans_lock WHERE lock_type = @p0 ORDER BY ops_processdt", lockType)
            End If
            Return Query("SELECT " & LockColumns & " FROM trans_lock WHERE lock_type = @p0 AND ho_code = @p1 ORDER BY ops_processdt", lockType, hoCode)
        End Function

        ''' <summary>
        ''' Deletes the lock row that the values identify and ends the database session that holds
        ''' it. False when there was no such row.
        ''' </summary>
        Friend Function ReleaseLock(ByVal selectcase As String, ByVal vscslno As String, ByVal docode As String, ByVal orasid As String, ByVal oraSerial As String, ByVal tscrn As String, ByVal websessionid As String) As Boolean
            Dim sql As String = "WITH released AS (DELETE FROM trans_lock WHERE lock_type::text = @p0 AND vsc_slnouniq::text = @p1 AND do_code = @p2 AND opn_orasid::text = @p3 AND opn_oraserial::text = @p4 AND trc_screen = @p5"
            Dim values As New List(Of Object) From {selectcase, vscslno, docode, orasid, oraSerial, tscrn}
            If websessionid IsNot Nothing Then
                sql &= " AND trc_websessionid = @p6"
                values.Add(websessionid)
            End If
            Return Query(sql & " RETURNING opn_orasid) SELECT pg_terminate_backend(opn_orasid) FROM released", values.ToArray()).Rows.Count > 0
        End Function
    End Module
End Namespace
