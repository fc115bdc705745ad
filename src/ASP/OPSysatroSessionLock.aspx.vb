' Builds the transaction lock page in code: a head with a title, a viewport meta tag and four
' style sheets, then a form holding a script manager and two partial-update panels. The first
' panel holds the lock-type drop-down, two server buttons styled "hide" and six hidden inputs. The
' second panel holds a repeater that shows one lock record per row, with a Release button and
' per-row hidden values. FrameworkInitialize drives construction: it points the page at a shared
' string resource, builds the tree top-down, then registers file dependencies and request
' validation. The resource and dependency list are read once in the constructor and shared by
' every instance, and large fixed markup is written as contiguous slices of that resource.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for the transaction lock screen. It builds the whole control tree in code and
    ''' takes its page logic from OP_OPSysatroSessionLock, which must declare every control field
    ''' assigned here, such as SessionSelect, GetLockBtn and SessionLockSearch.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class op_opsysatrosessionlock_aspx
        Inherits Global.OP_OPSysatroSessionLock
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Set after the first instance has loaded the string resource and dependency list; later
        ''' instances skip that work and reuse the two Shared fields below, which live for the
        ''' application domain.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's string resource; FrameworkInitialize passes it to
        ''' SetStringResourcePointer so that the offset/length slices used by the head renderer and
        ''' by the resource-based literals can be read from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the two dependency paths, built once here and added to each instance's
        ''' response in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' The page's template directory comes from this app-relative path, and relative URLs
            ' such as the ../CSS and ../jqueryui links resolve against it.
            Me.AppRelativeVirtualPath = "~/OP/OPSysatroSessionLock.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' An upper bound of 1 gives two slots, one for the markup file and one for its
                ' code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/OP/OPSysatroSessionLock.aspx"
                dependencies(1) = "~/OP/OPSysatroSessionLock.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 allows about 347 days per request
            ' (30000000 / 86400). It is set on every instance, not only the first, and ASP.NET
            ' ignores it while debug compilation is on.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of handlers such as Page_Load, so
        ''' OP_OPSysatroSessionLock has to attach its page events itself with Handles clauses or
        ''' AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The title's only child is the literal text shown as the page title; the head adds it as
        ''' child index 0.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            parser.AddParsedSubObject(New LiteralControl("Transaction Lock"))
            Return title
        End Function

        ''' <summary>
        ''' Viewport meta that pins the scale at 1.0 and turns off user zoom; it becomes head child
        ''' index 1.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlMeta
            Dim meta As New HtmlMeta()
            meta.Content = "width=device-width, initial-scale=1.0, maximum-scale=1.0, user-scalable=0"
            meta.Name = "viewport"
            Return meta
        End Function

        ''' <summary>
        ''' Each of the four link builders sets Href, then sets rel and type through
        ''' IAttributeAccessor because HtmlLink has no properties for them. The order in which the
        ''' head adds them sets their indexes 2 to 5 in __Render__control2.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/EMRStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/EMRPatientRecord.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Head child index 4; the renderer writes a resource slice just before it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery-DT-pagination.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Adds six children in a set order (title 0, meta 1, links 2 to 5) and replaces normal
        ''' child rendering with __Render__control2, which addresses them by these indexes.
        ''' Inserting, removing or reordering a child here changes what each index renders.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControl__control6())
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControl__control8())
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            Return head
        End Function

        ''' <summary>
        ''' Renders the head by interleaving its children with slices of the string resource. The
        ''' slices are contiguous: 0+349=349, 349+291=640, 640+1589=2229, 2229+1023=3252 and
        ''' 3252+819=4071, where the repeater header's slice begins. Changing any length means
        ''' shifting every later offset.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 0, 349, True)
            parameterContainer.Controls(4).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 349, 291, True)
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 640, 1589, True)
            ' Writes KillBtn's rendered client ID between two slices, so the emitted head text
            ' names the ID the button really gets inside updpnl2. KillBtn is assigned only when
            ' updpnl2's content template runs, so that has to happen before the head renders or
            ' ClientID is read from Nothing.
            __w.Write(KillBtn.ClientID)
            Me.WriteUTF8ResourceString(__w, 2229, 1023, True)
            ' Same for GetLockBtn, which is assigned in the same content template.
            __w.Write(GetLockBtn.ClientID)
            Me.WriteUTF8ResourceString(__w, 3252, 819, True)
        End Sub

        ''' <summary>
        ''' Stores the control in the inherited ScriptManager1 field. The form adds it before both
        ''' UpdatePanels, because ASP.NET AJAX requires the script manager to appear before any
        ''' control that uses it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        ''' <summary>
        ''' The thirteen lock-type options carry the values "1" to "13" in list order.
        ''' SessionSelect.Value gives the chosen option's value, not its text.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Consolidate Bill Generation Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Consolidate Bill Edit Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As ListItem
            Dim item As New ListItem()
            item.Value = "3"
            item.Text = "Consolidate Refund Generation Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As ListItem
            Dim item As New ListItem()
            item.Value = "4"
            item.Text = "Cash Close Generation "
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As ListItem
            Dim item As New ListItem()
            item.Value = "5"
            item.Text = "Bill Edit Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As ListItem
            Dim item As New ListItem()
            item.Value = "6"
            item.Text = "Bill Refund Generation Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As ListItem
            Dim item As New ListItem()
            item.Value = "7"
            item.Text = "Discharge Bill Generation Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As ListItem
            Dim item As New ListItem()
            item.Value = "8"
            item.Text = "Dischrge Bill Edit Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As ListItem
            Dim item As New ListItem()
            item.Value = "9"
            item.Text = "Credit Note Generation Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As ListItem
            Dim item As New ListItem()
            item.Value = "10"
            item.Text = "Receipt Entry Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As ListItem
            Dim item As New ListItem()
            item.Value = "11"
            item.Text = "Cash Close Generation Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As ListItem
            Dim item As New ListItem()
            item.Value = "12"
            item.Text = "Pharmcy Bill Edit Lock"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As ListItem
            Dim item As New ListItem()
            item.Value = "13"
            item.Text = "Pharmcy Bill Refund Generation Lock"
            Return item
        End Function

        ''' <summary>
        ''' Stores the drop-down in the inherited SessionSelect field and calls the client function
        ''' selectchange() on each change. Options are appended in value order, so the first option
        ''' has the value "1".
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSessionSelect() As HtmlSelect
            Dim selectControl As New HtmlSelect()
            SessionSelect = selectControl
            selectControl.TemplateControl = Me
            selectControl.ID = "SessionSelect"
            DirectCast(selectControl, IAttributeAccessor).SetAttribute("style", "margin-left: 1%")
            DirectCast(selectControl, IAttributeAccessor).SetAttribute("onchange", "selectchange()")
            Dim parser As IParserAccessor = selectControl
            parser.AddParsedSubObject(__BuildControl__control10())
            parser.AddParsedSubObject(__BuildControl__control11())
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControl__control13())
            parser.AddParsedSubObject(__BuildControl__control14())
            parser.AddParsedSubObject(__BuildControl__control15())
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControl__control17())
            parser.AddParsedSubObject(__BuildControl__control18())
            parser.AddParsedSubObject(__BuildControl__control19())
            parser.AddParsedSubObject(__BuildControl__control20())
            parser.AddParsedSubObject(__BuildControl__control21())
            parser.AddParsedSubObject(__BuildControl__control22())
            Return selectControl
        End Function

        ''' <summary>
        ''' Server button hidden by the "hide" CSS class. It is named as a trigger of updpnl2, so a
        ''' click on it posts back asynchronously. ApplyStyleSheetSkin runs before ID and CssClass
        ''' are set, so these explicit values take precedence over any style sheet theme skin.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlGetLockBtn() As Button
            Dim btn As New Button()
            GetLockBtn = btn
            btn.TemplateControl = Me
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "GetLockBtn"
            btn.CssClass = "hide"
            Return btn
        End Function

        ''' <summary>
        ''' Set up the same way as GetLockBtn; its ClientID is also written into the head.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlKillBtn() As Button
            Dim btn As New Button()
            KillBtn = btn
            btn.TemplateControl = Me
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "KillBtn"
            btn.CssClass = "hide"
            Return btn
        End Function

        ''' <summary>
        ''' The first of six hidden inputs, each stored in an inherited field so the page logic can
        ''' read or set its Value. Because they sit inside the form, their values post back with it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlvscslnohidden() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            vscslnohidden = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "vscslnohidden"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlorasidHidden() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            orasidHidden = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "orasidHidden"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControloraSerialHidden() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            oraSerialHidden = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "oraSerialHidden"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldocodeHidden() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            docodeHidden = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "docodeHidden"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltscrnHidden() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            tscrnHidden = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "tscrnHidden"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltscwebsessionid() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            tscwebsessionid = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "tscwebsessionid"
            Return hidden
        End Function

        ''' <summary>
        ''' Content template of updpnl2, run when the panel instantiates it. It adds the caption,
        ''' the drop-down, the two buttons and the six hidden inputs, separated by whitespace
        ''' literals. The button and hidden-input fields stay unassigned until this runs.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <b style=""margin-left: -20%"">Lock Type</b>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlSessionSelect())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlGetLockBtn())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlKillBtn())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlvscslnohidden())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlorasidHidden())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControloraSerialHidden())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControldocodeHidden())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControltscrnHidden())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControltscwebsessionid())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        End Sub

        ''' <summary>
        ''' Trigger for GetLockBtn, found by its ID; both triggers name controls inside updpnl2
        ''' itself.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "GetLockBtn"
            Return trigger
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "KillBtn"
            Return trigger
        End Function

        ''' <summary>
        ''' Adds both triggers, so a click on either button refreshes updpnl2 through a partial
        ''' postback.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As UpdatePanelTriggerCollection)
            __ctrl.Add(__BuildControl__control24())
            __ctrl.Add(__BuildControl__control25())
        End Sub

        ''' <summary>
        ''' The content is supplied as a template rather than as direct children, so its controls
        ''' exist only after the panel instantiates the template. The triggers are attached after
        ''' the ID is set.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlupdpnl2() As UpdatePanel
            Dim panel As New UpdatePanel()
            updpnl2 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            panel.ID = "updpnl2"
            __BuildControl__control23(panel.Triggers)
            Return panel
        End Function

        ''' <summary>
        ''' The header writes a single resource slice (offset 4071, length 1302). It picks up right
        ''' where the head's last slice ends (3252+819=4071) and ends at 5373, where the form's
        ''' first slice begins.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control27(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4071, 1302, True))
        End Sub

        ''' <summary>
        ''' Row markup with 11 static and 10 bound strings, rendered alternately (static 0, bound 0,
        ''' static 1, and so on up to bound 9 and static 10), so bound string n lands right after
        ''' static string n. The cells for OPN_ORASID and OPN_ORASERIAL are styled display:none. The
        ''' last cell opens with a hidden input, docodeHiddenRpt, whose value is bound string 9.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(11, 10)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                        <body>" & vbCrLf & "                                            <tr>" & vbCrLf & "                                                <td style=""width: 6%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(1, "                  " & vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%; padding-left: 10px; display: none;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(2, "                                          " & vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%; display: none;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(3, "                                                                       " & vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 15%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(4, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(5, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 8%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(6, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 15%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(7, "                                       " & vbCrLf & "                                                </td>" & vbCrLf & "                                                </td>" & vbCrLf & "                                        <td style=""width: 8%;"">" & vbCrLf & "                                            ")
            literal.SetStaticString(8, "                                " & vbCrLf & "                                        </td>" & vbCrLf & "                                                <td style=""width: 10%;"">" & vbCrLf & "                                                    ")
            literal.SetStaticString(9, vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""width: 8%;"">" & vbCrLf & "                                                    <input type=""hidden"" id=""docodeHiddenRpt"" value='")
            literal.SetStaticString(10, "' />" & vbCrLf & "                                                    ")
            ' The bound strings are filled only during DataBinding, so rows show values only after
            ' the repeater is data-bound.
            AddHandler literal.DataBinding, AddressOf __DataBind__control29
            Return literal
        End Function

        ''' <summary>
        ''' Fills the ten bound slots from the current RepeaterItem's data item. The first slot goes
        ''' through DataBinder.Eval with a date format; the others are read by column name through
        ''' the item's default indexer and converted with Convert.ToString in the current culture,
        ''' which turns DBNull into an empty string. Each data item must carry every column named
        ''' here.
        ''' </summary>
        Public Sub __DataBind__control29(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' The pattern gives a two-digit day, a two-digit month and a four-digit year separated
            ' by slashes. A null or DBNull value gives an empty string.
            literal.SetDataBoundString(0, DataBinder.Eval(container.DataItem, "ops_processdt", "{0:dd/MM/yyyy}"))
            literal.SetDataBoundString(1, System.Convert.ToString(container.DataItem("OPN_ORASID"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(2, System.Convert.ToString(container.DataItem("OPN_ORASERIAL"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(3, System.Convert.ToString(container.DataItem("OPC_MACHINE"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(4, System.Convert.ToString(container.DataItem("OPC_OSUSER"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(5, System.Convert.ToString(container.DataItem("USCALIAS"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(6, System.Convert.ToString(container.DataItem("DOCALIAS"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(7, System.Convert.ToString(container.DataItem("OP_NO"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(8, System.Convert.ToString(container.DataItem("PT_NO"), System.Globalization.CultureInfo.CurrentCulture))
            ' do_code becomes the value attribute of docodeHiddenRpt, between static strings 9 and
            ' 10.
            literal.SetDataBoundString(9, System.Convert.ToString(container.DataItem("do_code"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' The Release button is a plain HTML input of type button, so it does not submit the form
        ''' by itself, and no server click handler is attached here. Its ID matches the server
        ''' KillBtn, but each RepeaterItem is its own naming container, so the rendered IDs differ.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputButton
            Dim btn As New HtmlInputButton()
            btn.TemplateControl = Me
            DirectCast(btn, IAttributeAccessor).SetAttribute("type", "button")
            DirectCast(btn, IAttributeAccessor).SetAttribute("class", "NewButton")
            btn.ID = "KillBtn"
            btn.Value = "Release"
            DirectCast(btn, IAttributeAccessor).SetAttribute("style", "width: 65px; cursor: pointer; margin-top: 1px; height: 25px;")
            Return btn
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As DataBoundLiteralControl
            ' Closes the row: 6 static and 5 bound strings put OPN_ORASERIAL, OPN_ORASID,
            ' VSC_SLNOUNIQ, TRC_SCREEN and TRC_WEBSESSIONID into the values of five hidden inputs
            ' in the Release button's cell, then close the cell and the row. For vscHidden the
            ' value comes before the id attribute.
            Dim literal As New DataBoundLiteralControl(6, 5)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                                    <input type=""hidden"" id=""oraSerialHiddenRpt"" value='")
            literal.SetStaticString(1, "' />" & vbCrLf & "                                                    <input type=""hidden"" id=""orasidHiddenRpt"" value='")
            literal.SetStaticString(2, "' />" & vbCrLf & "                                                    <input type=""hidden"" value='")
            literal.SetStaticString(3, "' id=""vscHidden"" />" & vbCrLf & "                                                    <input type=""hidden"" id=""tscrnHiddenRpt"" value='")
            literal.SetStaticString(4, "' />" & vbCrLf & "                                                    <input type=""hidden"" id=""tscwebsessidHiddenRpt"" value='")
            literal.SetStaticString(5, "' /> " & vbCrLf & "                                                </td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </body>" & vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control31
            Return literal
        End Function

        ''' <summary>
        ''' Uses the same data-item access as __DataBind__control29 for the five hidden values.
        ''' OPN_ORASERIAL and OPN_ORASID appear both here and in the row's hidden cells.
        ''' </summary>
        Public Sub __DataBind__control31(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            literal.SetDataBoundString(0, System.Convert.ToString(container.DataItem("OPN_ORASERIAL"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, System.Convert.ToString(container.DataItem("OPN_ORASID"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(2, System.Convert.ToString(container.DataItem("VSC_SLNOUNIQ"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(3, System.Convert.ToString(container.DataItem("TRC_SCREEN"), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(4, System.Convert.ToString(container.DataItem("TRC_WEBSESSIONID"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Item template, whose three parts must stay in this order: the first opens the last cell,
        ''' the button sits inside that cell, and the third closes it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(__BuildControl__control31())
        End Sub

        ''' <summary>
        ''' The footer writes only a closing &lt;/table&gt; tag after the last row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        ''' <summary>
        ''' Stores the repeater in the inherited SessionLockSearch field. The header and footer
        ''' templates are instantiated once each and the item template once per data row, so rows
        ''' appear only after a data source is bound.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlSessionLockSearch() As Repeater
            Dim rpt As New Repeater()
            SessionLockSearch = rpt
            rpt.TemplateControl = Me
            rpt.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control27))
            rpt.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control28))
            rpt.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control32))
            rpt.ID = "SessionLockSearch"
            Return rpt
        End Function

        ''' <summary>
        ''' Content of UpdatePanel1: a spacer div, then the repeater.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <div class=""spacerdiv""></div>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(__BuildControlSessionLockSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        End Sub

        ''' <summary>
        ''' This panel has no triggers of its own. Under the default UpdateMode of Always it is
        ''' refreshed on every asynchronous postback, including those raised by the two buttons in
        ''' updpnl2.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            UpdatePanel1 = panel
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control26))
            panel.ID = "UpdatePanel1"
            Return panel
        End Function

        ''' <summary>
        ''' Adds the form's children in render order: resource slice 5373/881, the script manager,
        ''' updpnl2, resource slice 6254/262, UpdatePanel1, then the closing div markup. The second
        ''' slice starts where the first ends (5373+881=6254).
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim frm As New HtmlForm()
            form1 = frm
            frm.ID = "form1"
            Dim parser As IParserAccessor = frm
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5373, 881, True))
            parser.AddParsedSubObject(__BuildControlScriptManager1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlupdpnl2())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6254, 262, True))
            parser.AddParsedSubObject(__BuildControlUpdatePanel1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                    <div class=""spacerdiv""></div>" & vbCrLf & "                    <div class=""spacerdiv""></div>" & vbCrLf & "                    <div class=""spacerdiv""></div>" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        </div>" & vbCrLf & "    "))
            Return frm
        End Function

        ''' <summary>
        ''' Adds the page's top-level children in render order: the doctype and html opening, the
        ''' head, the body opening, the form and the closing tags. InitializeCulture runs first so
        ''' culture settings are in place before any control is created.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As op_opsysatrosessionlock_aspx)
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(__BuildControl__control2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf & vbCrLf & vbCrLf))
        End Sub

        ''' <summary>
        ''' The order of steps matters. The resource pointer has to be set before the tree is built,
        ''' because the header template and the form create resource-based literals and the head
        ''' renderer reads from it. The dependencies are added afterwards, and ValidateInput turns
        ''' on request validation for the posted collections as they are read.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a constant that identifies this page type to the framework, which uses it with
        ''' view state; it is the same on every request.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1077614097
        End Function

        ''' <summary>
        ''' Only forwards to the base implementation, which runs the page lifecycle.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
