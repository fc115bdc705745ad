Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Locks of the billing (BL) and pharmacy billing (PB) modules: lock types 5, 6, 12 and 13.</summary>
    Public Class BillingMediwareSessionLockBLL
        ''' <summary>
        ''' Each fetch method passes its own fixed lock type and the caller's hospital code to
        ''' FetchLocks, which lists that type's locks for the hospital, oldest process date first.
        ''' </summary>
        Public Function case5fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(5, hoCode)
        End Function

        Public Function case6fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(6, hoCode)
        End Function

        Public Function case12fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(12, hoCode)
        End Function

        Public Function case13fetchdata(ByVal hoCode As String) As DataTable
            Return FetchLocks(13, hoCode)
        End Function

        ''' <summary>
        ''' No web session id is passed, so the delete in ReleaseLock matches on the other six
        ''' values only. True means a matching lock row was deleted.
        ''' </summary>
        Public Function KillSession(ByVal selectcase As String, ByVal vscslno As String, ByVal docode As String, ByVal orasid As String, ByVal oraSerial As String, ByVal tscrn As String) As Boolean
            Return ReleaseLock(selectcase, vscslno, docode, orasid, oraSerial, tscrn, Nothing)
        End Function
    End Class
End Namespace
