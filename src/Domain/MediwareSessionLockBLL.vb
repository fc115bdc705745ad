Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Locks of the IP module: its cases 1 to 5 are lock types 7 to 11.</summary>
    Public Class MediwareSessionLockBLL
        ''' <summary>
        ''' The case numbers are offsets into lock types 7 to 11: case1fetchdata lists type 7 and
        ''' case5fetchdata lists type 11. Each lists locks for one hospital through FetchLocks.
        ''' </summary>
        Public Function case1fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(7, hoCode)
        End Function

        Public Function case2fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(8, hoCode)
        End Function

        Public Function case3fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(9, hoCode)
        End Function

        Public Function case4fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(10, hoCode)
        End Function

        Public Function case5fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(11, hoCode)
        End Function

        ''' <summary>
        ''' The argument order differs from the other two classes: tscrn comes second and docode
        ''' sixth. The web session id is passed on, so ReleaseLock also requires trc_websessionid to
        ''' match before it deletes the row and ends its session.
        ''' </summary>
        Public Function KillSession(ByVal selectcase As String, ByVal tscrn As String, ByVal vscslno As String, ByVal orasid As String, ByVal oraSerial As String, ByVal docode As String, ByVal websessionid As String) As Boolean
            Return ReleaseLock(selectcase, vscslno, docode, orasid, oraSerial, tscrn, websessionid)
        End Function
    End Class
End Namespace
