Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Locks of the OP module: lock types 1 to 4.</summary>
    Public Class OPMediwareSessionLockBLL
        ''' <summary>
        ''' Each method passes its fixed lock type and the hospital code to FetchLocks, which
        ''' filters by ho_code and sorts by process date.
        ''' </summary>
        Public Function case1fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(1, hoCode)
        End Function

        Public Function case2fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(2, hoCode)
        End Function

        Public Function case3fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(3, hoCode)
        End Function

        ''' <summary>Cash close locks of every hospital.</summary>
        Public Function case4fetchdata() As DataTable
            ' Nothing as the hospital code makes FetchLocks drop the ho_code condition, so type 4
            ' locks of every hospital come back.
            Return FetchLocks(4, Nothing)
        End Function

        ''' <summary>The database's open sessions.</summary>
        Public Function getVSesion() As DataTable
            ' Runs on the same LockDb connection as the lock queries. Each row is one backend
            ' process of the PostgreSQL server.
            Return Query("SELECT * FROM pg_stat_activity")
        End Function

        ''' <summary>
        ''' Matches on six values with no web session id. True only when ReleaseLock deleted at
        ''' least one row.
        ''' </summary>
        Public Function KillSession(ByVal selectcase As String, ByVal vscslno As String, ByVal docode As String, ByVal orasid As String, ByVal oraSerial As String, ByVal tscrn As String) As Boolean
            Return ReleaseLock(selectcase, vscslno, docode, orasid, oraSerial, tscrn, Nothing)
        End Function
    End Class
End Namespace
