Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.IO
Imports System.Data

Imports Cylaza.Mediware.CAS.Domain

Partial Class OP_OPSysatroSessionLock
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper used by KillSession to queue the Info or Warning popup script for the browser.
    ''' </summary>
    Dim _genFun As New GenFunction()
    ''' <summary>
    ''' On the first request, the Module query value chooses which SessionSelect options stay
    ''' visible and which lock list is bound. Postbacks skip that block and leave the work to the
    ''' button handlers, which run after Load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim objGenFun As New GenFunction
            ' The module set-up runs only on the first GET. A Module value other than BL, OP, IP
            ' or PB hides nothing and binds no list.
            If IsPostBack = False Then
                ' Checked before any fetch, because every fetch reads Session("HoCode") through
                ' ToString. A missing code redirects to sign-in, and the redirect ends the
                ' request.
                objGenFun.CheckSession()
                ' BL preselects type 5 and hides every index except 4 and 5, then lists type 5 for
                ' this hospital.
                If Request("Module") = "BL" Then
                    SessionSelect.Value = 5

                    ' Indexes 0 to 3 are the ones the OP branch keeps, 6 to 10 the IP branch's,
                    ' and 11 and 12 the PB branch's.
                    SessionSelect.Items(0).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(1).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(2).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(3).Attributes.CssStyle.Add("display", "none")

                    SessionSelect.Items(6).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(7).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(8).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(9).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(10).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(11).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(12).Attributes.CssStyle.Add("display", "none")
                    Call case5fetch()
                ElseIf Request("Module") = "OP" Then
                    SessionSelect.Items(4).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(5).Attributes.CssStyle.Add("display", "none")

                    SessionSelect.Items(6).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(7).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(8).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(9).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(10).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(11).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(12).Attributes.CssStyle.Add("display", "none")
                    Call case1fetch()
                ElseIf Request("Module") = "IP" Then
                    SessionSelect.Value = 7

                    SessionSelect.Items(0).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(1).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(2).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(3).Attributes.CssStyle.Add("display", "none")

                    SessionSelect.Items(4).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(5).Attributes.CssStyle.Add("display", "none")

                    SessionSelect.Items(11).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(12).Attributes.CssStyle.Add("display", "none")
                    Call case7fetch()
                ElseIf Request("Module") = "PB" Then
                    SessionSelect.Value = 12

                    SessionSelect.Items(0).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(1).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(2).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(3).Attributes.CssStyle.Add("display", "none")

                    SessionSelect.Items(4).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(5).Attributes.CssStyle.Add("display", "none")

                    SessionSelect.Items(6).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(7).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(8).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(9).Attributes.CssStyle.Add("display", "none")
                    SessionSelect.Items(10).Attributes.CssStyle.Add("display", "none")
                    Call case12fetch()
                End If
            End If
            ' Runs on every request, postbacks included. Load fires before the GetLockBtn and
            ' KillBtn click handlers, so an expired session is sent to sign-in before any handler
            ' reads Session("HoCode").
            objGenFun.CheckSession()
        Catch ex As Exception
            ' A failure in the set-up above, such as a database error inside a fetch, is written
            ' to ErrorLog.txt rather than shown. The entry carries the method name (Page_Load),
            ' the message and the raw URL, and the request carries on.
            Dim objException As New GenFunction
            objException.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Each caseNfetch binds SessionLockSearch to the locks of lock type N for the signed-in
    ''' hospital. It uses the class that owns N: types 1 to 4 the OP class, 5, 6, 12 and 13 the
    ''' billing class, and 7 to 11 MediwareSessionLockBLL.
    ''' </summary>
    Sub case1fetch()
        Dim SessionLockBLL As New OPMediwareSessionLockBLL

        Dim dtsession As DataTable
        ' Session("HoCode") must be set here. When it is Nothing, ToString throws a
        ' NullReferenceException before any query runs.
        dtsession = SessionLockBLL.case1fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case2fetch()
        Dim SessionLockBLL As New OPMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case2fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case3fetch()
        Dim SessionLockBLL As New OPMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case3fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    ''' <summary>
    ''' The only fetch that takes no hospital code. Cash close locks of every hospital are listed,
    ''' whichever hospital is signed in.
    ''' </summary>
    Sub case4fetch()
        Dim SessionLockBLL As New OPMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case4fetchdata()
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    ''' <summary>
    ''' Type 5 is the BL module's preselected list. Type 6 goes through the same billing class.
    ''' </summary>
    Sub case5fetch()
        Dim SessionLockBLL As New BillingMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case5fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case6fetch()
        Dim SessionLockBLL As New BillingMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case6fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    ''' <summary>
    ''' The IP class's case numbers run 6 below the page's. For example, case8fetch calls
    ''' case2fetchdata, and so on up to case11fetch calling case5fetchdata.
    ''' </summary>
    Sub case7fetch()
        Dim SessionLockBLL As New MediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case1fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case8fetch()
        Dim SessionLockBLL As New MediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case2fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case9fetch()
        Dim SessionLockBLL As New MediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case3fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case10fetch()
        Dim SessionLockBLL As New MediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case4fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case11fetch()
        Dim SessionLockBLL As New MediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case5fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    ''' <summary>
    ''' Types 12 and 13 come from the billing class, which also serves BL's types 5 and 6.
    ''' </summary>
    Sub case12fetch()
        Dim SessionLockBLL As New BillingMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case12fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()

    End Sub
    Sub case13fetch()
        Dim SessionLockBLL As New BillingMediwareSessionLockBLL

        Dim dtsession As DataTable
        dtsession = SessionLockBLL.case13fetchdata(Session("HoCode").ToString())
        SessionLockSearch.DataSource = dtsession
        SessionLockSearch.DataBind()
    End Sub
    ''' <summary>
    ''' Lists the chosen lock type. SetData runs first to hide the other modules' options again,
    ''' because item attributes added on an earlier request are not carried across postbacks. The
    ''' selected value then picks the fetch.
    ''' </summary>
    Protected Sub GetLockBtn_Click(sender As Object, e As EventArgs) Handles GetLockBtn.Click
        SetData()
        ' The value is compared as text, so exactly one test can match. A value outside 1 to 13
        ' rebinds nothing.
        If SessionSelect.Value = "1" Then
            Call case1fetch()
        End If
        If SessionSelect.Value = "2" Then
            Call case2fetch()
        End If
        If SessionSelect.Value = "3" Then
            Call case3fetch()
        End If
        If SessionSelect.Value = "4" Then
            Call case4fetch()
        End If
        If SessionSelect.Value = "5" Then
            Call case5fetch()
        End If
        If SessionSelect.Value = "6" Then
            Call case6fetch()
        End If
        If SessionSelect.Value = "7" Then
            Call case7fetch()
        End If
        If SessionSelect.Value = "8" Then
            Call case8fetch()
        End If
        If SessionSelect.Value = "9" Then
            Call case9fetch()
        End If
        If SessionSelect.Value = "10" Then
            Call case10fetch()
        End If
        If SessionSelect.Value = "11" Then
            Call case11fetch()
        End If
        If SessionSelect.Value = "12" Then
            Call case12fetch()
        End If
        If SessionSelect.Value = "13" Then
            Call case13fetch()
        End If
        ' Queues the page's setPageNation() call in the async response, with script tags added, so
        ' the client pages the freshly bound rows.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "getscript", "setPageNation()", True)
    End Sub

    ''' <summary>
    ''' Release button handler. The delete and the list refresh happen in KillSession, which reads
    ''' the row's values from the hidden fields the client filled before posting.
    ''' </summary>
    Protected Sub KillBtn_Click(sender As Object, e As EventArgs) Handles KillBtn.Click
        Dim SessionLockBLL As New OPMediwareSessionLockBLL
        Dim dtsession As DataTable
        dtsession = SessionLockBLL.getVSesion()
        ' The selected value is both the lock type to release and the list to refresh afterwards.
        Call KillSession(SessionSelect.Value)
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "getscript", "setPageNation()", True)
    End Sub
    ''' <summary>
    ''' The class is chosen by the Module query value, not by the selected type. BL and PB share the
    ''' billing class.
    ''' </summary>
    Sub KillSession(selectcase As String)
        ' Stays False unless a recognised module ran a release that deleted a row. An unknown
        ' Module therefore always leads to the try-again warning.
        Dim ReturnValue As Boolean
        Dim opBLL As New OPMediwareSessionLockBLL
        Dim blBLL As New BillingMediwareSessionLockBLL
        Dim ipBLL As New MediwareSessionLockBLL
        If Request("Module") = "BL" Then
            ReturnValue = blBLL.KillSession(selectcase, vscslnohidden.Value, docodeHidden.Value, orasidHidden.Value, oraSerialHidden.Value, tscrnHidden.Value)
        ElseIf Request("Module") = "PB" Then
            ReturnValue = blBLL.KillSession(selectcase, vscslnohidden.Value, docodeHidden.Value, orasidHidden.Value, oraSerialHidden.Value, tscrnHidden.Value)
        ElseIf Request("Module") = "OP" Then
            ReturnValue = opBLL.KillSession(selectcase, vscslnohidden.Value, docodeHidden.Value, orasidHidden.Value, oraSerialHidden.Value, tscrnHidden.Value)
        ElseIf Request("Module") = "IP" Then
            ' IP's KillSession takes tscrn second and docode sixth, and adds the web session id.
            ' That narrows the delete to rows whose trc_websessionid also matches.
            ReturnValue = ipBLL.KillSession(selectcase, tscrnHidden.Value, vscslnohidden.Value, orasidHidden.Value, oraSerialHidden.Value, docodeHidden.Value, tscwebsessionid.Value)
        End If
        ' True only when ReleaseLock deleted a matching row and called pg_terminate_backend on its
        ' process id. A row already removed elsewhere gives False.
        If ReturnValue = True Then
            ' Rebinds the same type so the released row drops out of the list. The dispatch is the
            ' same as in GetLockBtn_Click.
            If SessionSelect.Value = "1" Then
                Call case1fetch()
            End If
            If SessionSelect.Value = "2" Then
                Call case2fetch()
            End If
            If SessionSelect.Value = "3" Then
                Call case3fetch()
            End If
            If SessionSelect.Value = "4" Then
                Call case4fetch()
            End If
            If SessionSelect.Value = "5" Then
                Call case5fetch()
            End If
            If SessionSelect.Value = "6" Then
                Call case6fetch()
            End If
            If SessionSelect.Value = "7" Then
                Call case7fetch()
            End If
            If SessionSelect.Value = "8" Then
                Call case8fetch()
            End If
            If SessionSelect.Value = "9" Then
                Call case9fetch()
            End If
            If SessionSelect.Value = "10" Then
                Call case10fetch()
            End If
            If SessionSelect.Value = "11" Then
                Call case11fetch()
            End If
            If SessionSelect.Value = "12" Then
                Call case12fetch()
            End If
            If SessionSelect.Value = "13" Then
                Call case13fetch()
            End If
            ' The script is plain code: with the flag False, RunScript adds the script tags
            ' itself.
            _genFun.RunScript(Me, "ShowError('Info','Lock released');", False)
        Else
            _genFun.RunScript(Me, "ShowError('Warning','Please try again');", False)
        End If
        ' Hides the other modules' options again after the release, as GetLockBtn_Click does
        ' before listing.
        SetData()
    End Sub

    ''' <summary>
    ''' Hides, for each module, the same option indexes as Page_Load's first-request set-up: BL
    ''' keeps 4 and 5, OP 0 to 3, IP 6 to 10, and PB 11 and 12. Any change to the options needs both
    ''' lists kept in step.
    ''' </summary>
    Private Function SetData()
        If Request("Module") = "BL" Then
            SessionSelect.Items(0).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(1).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(2).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(3).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(11).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(12).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(6).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(7).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(8).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(9).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(10).Attributes.CssStyle.Add("display", "none")
        ElseIf Request("Module") = "OP" Then
            SessionSelect.Items(4).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(5).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(11).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(12).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(6).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(7).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(8).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(9).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(10).Attributes.CssStyle.Add("display", "none")
        ElseIf Request("Module") = "IP" Then
            SessionSelect.Items(0).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(1).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(2).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(3).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(4).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(5).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(11).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(12).Attributes.CssStyle.Add("display", "none")
        ElseIf Request("Module") = "PB" Then
            SessionSelect.Items(0).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(1).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(2).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(3).Attributes.CssStyle.Add("display", "none")

            SessionSelect.Items(4).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(5).Attributes.CssStyle.Add("display", "none")

            SessionSelect.Items(6).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(7).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(8).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(9).Attributes.CssStyle.Add("display", "none")
            SessionSelect.Items(10).Attributes.CssStyle.Add("display", "none")
        End If
    End Function
End Class
