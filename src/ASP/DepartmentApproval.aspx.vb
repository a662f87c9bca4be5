' Builds, in code, a department-approval page that sits on the IndentHome master page and fills
' two of its content placeholders. The main placeholder holds an UpdatePanel with date, clinic and
' outlet filters, search and clear buttons, a Repeater that renders one table row per request, and
' three clickable summary count boxes. The constructor fills two shared fields once per
' application domain: the page's string resource and its file-dependency list. FrameworkInitialize
' then points the page at that resource and calls __BuildControlTree, which nests down through the
' content, panel and repeater template builders. The string resource pointer has to be set before
' that build step, because many literal blocks are cut from the resource by offset and length.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Page class derived from Indent_Default. Builders for named controls create the control,
    ''' store it in the page member of the same name and return it to the builder that adds it to
    ''' its parent. Controls inside the repeater row template are not stored in members, because a
    ''' fresh set is created for every data row.
    ''' </summary>
    Public Class indent_departmentapproval_aspx
        Inherits Global.Indent_Default

        ''' <summary>
        ''' Shared across all instances in the application domain; becomes True only after both
        ''' other shared fields have been assigned, so later constructions skip the resource read
        ''' and the dependency setup.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Text resource of the page; resource-based literals are slices of it taken by offset and
        ''' length, once FrameworkInitialize has set the pointer to it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the eight dependency paths; FrameworkInitialize registers it with every
        ''' request so a change to any listed file invalidates the page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on every construction, outside the guard, because it is per-instance state while
            ' the fields below are shared.
            Me.AppRelativeVirtualPath = "~/Indent/DepartmentApproval.aspx"
            ' Only the first instance pays for reading the resource and wrapping the dependencies;
            ' every later instance reuses the shared values.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB array bounds are inclusive, so an upper bound of 7 gives the eight slots 0
                ' through 7 filled below.
                Dim dependencies(7) As String
                dependencies(0) = "~/Indent/DepartmentApproval.aspx"
                dependencies(1) = "~/Indent/IndentHome.master"
                dependencies(2) = "~/Indent/IndentHome.master.vb"
                dependencies(3) = "~/UIComponents/Alerts.ascx"
                dependencies(4) = "~/UIComponents/Alerts.ascx.vb"
                dependencies(5) = "~/UIComponents/ToolBar.ascx"
                dependencies(6) = "~/UIComponents/ToolBar.ascx.vb"
                dependencies(7) = "~/Indent/DepartmentApproval.aspx.vb"
                ' Wraps the paths into the form that AddWrappedFileDependencies expects in
                ' FrameworkInitialize.
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                ' Set last, so a failure in either step above leaves the flag False and the next
                ' construction tries again.
                __initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' With auto events off, handlers such as Page_Load are not bound by method name;
                ' any page event handler must be attached explicitly.
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            ' Children are added through IParserAccessor, the same entry point the page parser
            ' uses, so the control treats them as parsed content.
            Dim parser As IParserAccessor = __ctrl
            ' The whole Masterhead content is a single literal: characters 0 to 10831 of the
            ' string resource, with no server controls in it.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 10832, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Static markup shown by the UpdateProgress while an asynchronous postback is running;
            ' it contains no server controls.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class="" divNormalMessage"" style=""top: 25px"">" & vbCrLf & "                        Processing...Please Wait..." & vbCrLf & "                    </div>" & vbCrLf & "                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim ctrl As UpdateProgress = New UpdateProgress()
            ' Stores the control in the page's updateProgress1 member so other page code can reach
            ' it by that name.
            updateProgress1 = ctrl
            ctrl.TemplateControl = Me
            ' The template is only a delegate here; __BuildControl__control3 runs when the
            ' UpdateProgress instantiates its progress template.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control3))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRefresh() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            btnRefresh = ctrl
            ctrl.TemplateControl = Me
            ' type="button" keeps the browser from submitting the form when this input is clicked;
            ' any postback it causes has to come from script.
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnRefresh"
            ' Hidden with display:none, so the button can only be triggered from script, never by
            ' the user directly.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSpan1() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
            Span1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "Span1"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", " font-size: small;")
            Dim parser As IParserAccessor = ctrl
            ' The visible label text is a plain literal child of the span.
            parser.AddParsedSubObject(New LiteralControl("From"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtFDate() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            txtFDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtFDate"
            ' Setting Name as well as ID fixes the form field name the browser posts for this
            ' input.
            ctrl.Name = "txtFDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            ' Tab order of the filter bar runs 1 (from date), 2 (to date), 3 (clinic), 4 (outlet),
            ' 5 (search), 6 (clear).
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "1")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtTDate() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            txtTDate = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtTDate"
            ctrl.Name = "txtTDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%; ")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "2")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspClinic() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
            spClinic = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "spClinic"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 0px; font-size: small;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Clinic"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddlclinic() As DropDownList
            Dim ctrl As DropDownList = New DropDownList()
            ddlclinic = ctrl
            ctrl.TemplateControl = Me
            ' The theme skin is applied before the explicit property assignments below, so those
            ' assignments override any skin values.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlclinic"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 90%;")
            ' 3S is a Short literal, matching the Short type of WebControl.TabIndex.
            ctrl.TabIndex = 3S
            ' Choosing a clinic posts back at once; because the list sits inside the UpdatePanel,
            ' that postback is a partial, asynchronous one.
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspOutlet() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
            spOutlet = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "spOutlet"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-size: small;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Outlet"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlddloutlet() As DropDownList
            Dim ctrl As DropDownList = New DropDownList()
            ddloutlet = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddloutlet"
            ctrl.TabIndex = 4S
            ' 90.0R with UnitType.Percentage renders as width: 90%, set through the Width property
            ' instead of a style attribute.
            ctrl.Width = New Unit(90.0R, UnitType.Percentage)
            ' The outlet list has no AutoPostBack, so changing it does not post back by itself.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "input_allocate bedshift_popup_txt2")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlimgsearch() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            imgsearch = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "imgsearch"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to search")
            ' Value sets the caption shown on the input button; the "[Alt+R]" text matches the
            ' accesskey R set below.
            ctrl.Value = "Search [Alt+R]"
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "5")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "R")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 93px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnClear() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            btnClear = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnClear"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "6")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to clear")
            ' The caption's "[Alt+C]" matches the accesskey C below.
            ctrl.Value = "Clear [Alt+C]"
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "C")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlradall() As RadioButton
            Dim ctrl As RadioButton = New RadioButton()
            radall = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ' All three radio buttons are hidden with display:none, so their checked state can
            ' only change from script or server code.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none")
            ctrl.ID = "radall"
            ' A shared GroupName makes radall, radStore and radPharmecy mutually exclusive:
            ' checking one unchecks the other two.
            ctrl.GroupName = "MainRad"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlradStore() As RadioButton
            Dim ctrl As RadioButton = New RadioButton()
            radStore = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none")
            ctrl.ID = "radStore"
            ctrl.GroupName = "MainRad"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlradPharmecy() As RadioButton
            Dim ctrl As RadioButton = New RadioButton()
            radPharmecy = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "display: none")
            ctrl.ID = "radPharmecy"
            ctrl.GroupName = "MainRad"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnDisplayPopup() As ImageButton
            Dim ctrl As ImageButton = New ImageButton()
            btnDisplayPopup = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnDisplayPopup"
            ctrl.CssClass = "NewButton"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Search")
            ' Relative URL resolved by the browser against the page's folder, unlike the "~/" path
            ' on the row edit button, which is resolved against the application root.
            ctrl.ImageUrl = "../img/search.png"
            ' Hidden by display:none, so the button is never visible unless the style is changed.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "vertical-align: middle; position: relative; margin-left: 10%; display: none")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxthdnalert() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            txthdnalert = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txthdnalert"
            ' Text input kept invisible with display:none; it is a form field that carries a value
            ' without showing it.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Header template slice starts where the Masterhead slice ended: 0 + 10832 = 10832,
            ' and runs for 2411 characters.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10832, 2411, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As DataBoundLiteralControl
            ' Arguments are 3 static and 2 data-bound strings, rendered interleaved as static0,
            ' bound0, static1, bound1, static2: the row opening, a row number cell and the start
            ' of the serial number cell.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(3, 2)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td style=""width: 3%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 10%;"">" & vbCrLf & "                                            " & vbCrLf & "                                            ")
            ctrl.SetStaticString(2, vbCrLf & "                                            " & vbCrLf & "                                            ")
            ' The bound strings stay empty until the repeater item is data-bound, which raises
            ' this handler.
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control6
            Return ctrl
        End Function

        Public Sub __DataBind__control6(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer is the RepeaterItem because this control is only created inside the
            ' repeater's item template.
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' ItemIndex is zero-based, so the first data row displays 1, the second 2, and so on.
            target.SetDataBoundString(0, Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture))
            ' Convert.ToString turns a DBNull column value into an empty string, so a missing
            ' sr_no renders as an empty cell.
            target.SetDataBoundString(1, Convert.ToString(container.DataItem("sr_no"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ' Every row gets a control with this same ID; the RepeaterItem is a naming container,
            ' so the rendered IDs and names differ per row.
            ctrl.ID = "hiddocno"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control7
            Return ctrl
        End Function

        Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Holds the same sr_no that is shown in the cell, as a posted form value.
            target.Value = Convert.ToString(container.DataItem("sr_no"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hiddsrcslno"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control8
            Return ctrl
        End Function

        Public Sub __DataBinding__control8(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' src_slno is the column stored here; it is not displayed in any cell of the row.
            target.Value = Convert.ToString(container.DataItem("src_slno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As DataBoundLiteralControl
            ' 2 static and 1 bound string: closes the previous cell, opens a 20% wide cell and
            ' writes Psc_desc into it.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 20%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control9
            Return ctrl
        End Function

        Public Sub __DataBind__control9(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("Psc_desc"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hidstore"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control10
            Return ctrl
        End Function

        Public Sub __DataBinding__control10(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Repeats the visible Psc_desc value in a form field of this row.
            target.Value = Convert.ToString(container.DataItem("Psc_desc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 10%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control11
            Return ctrl
        End Function

        Public Sub __DataBind__control11(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Written exactly as Convert.ToString renders the column with the current culture,
            ' with no explicit date format.
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("srd_date"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hiddsrddate"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control12
            Return ctrl
        End Function

        Public Sub __DataBinding__control12(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Same srd_date text as the visible cell, kept in a posted field.
            target.Value = Convert.ToString(container.DataItem("srd_date"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As DataBoundLiteralControl
            ' 4 static and 3 bound strings. Static0 ends inside an open title=' attribute, so
            ' bound0 becomes the cell's tooltip, static1 closes the tag, bound1 is the visible
            ' clinic text, static2 opens the next cell and bound2 is the ouc_desc text.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(4, 3)
            ctrl.TemplateControl = Me
            ' The max-width, overflow and text-overflow rules clip a long clinic name in the cell,
            ' while the title attribute still shows it in full on hover.
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 12%; max-width: 100px; word-break: break-word; overflow: hidden; text-overflow: ellipsis;""" & vbCrLf & "                                            title=' ")
            ctrl.SetStaticString(1, "'>" & vbCrLf & "                                            ")
            ctrl.SetStaticString(2, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 15%; word-wrap: break-word; white-space: normal; word-break: break-all;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(3, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control13
            Return ctrl
        End Function

        Public Sub __DataBind__control13(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' ProperCase capitalises the first letter of each word and lowercases the rest, e.g.
            ' "GENERAL MEDICINE" becomes "General Medicine".
            target.SetDataBoundString(0, Convert.ToString(StrConv(CStr(container.DataItem("CLINIC")), VbStrConv.ProperCase), CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(StrConv(CStr(container.DataItem("CLINIC")), VbStrConv.ProperCase), CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, Convert.ToString(StrConv(CStr(container.DataItem("ouc_desc")), VbStrConv.ProperCase), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hdnoucdesc"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control14
            Return ctrl
        End Function

        Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Stores ouc_desc unconverted, so a script or postback sees the original casing while
            ' the cell shows the proper-cased form.
            target.Value = Convert.ToString(container.DataItem("ouc_desc"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 10%; word-wrap: break-word; white-space: normal; word-break: break-all;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control15
            Return ctrl
        End Function

        Public Sub __DataBind__control15(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Visible text is proper-cased; the hidden hidReqby field below keeps the raw
            ' src_request value.
            target.SetDataBoundString(0, Convert.ToString(StrConv(CStr(container.DataItem("src_request")), VbStrConv.ProperCase), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hidReqby"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control16
            Return ctrl
        End Function

        Public Sub __DataBinding__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Raw, unconverted src_request value of this row.
            target.Value = Convert.ToString(container.DataItem("src_request"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        " & vbCrLf & "                                        <td style=""width: 10%;"">" & vbCrLf & "                                            ")
            ctrl.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control17
            Return ctrl
        End Function

        Public Sub __DataBind__control17(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' A priority of "H" renders the High badge; any other value renders the Low badge. The
            ' badge is emitted as raw HTML inside the literal.
            target.SetDataBoundString(0, Convert.ToString(IIf(container.DataItem("SRD_PRIORITY") = "H", "<span class='Legend LGShadow Priority'><b>High</b></span>", "<span class='Legend LGShadow LowPriority'><b>Low</b></span>"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtStatus"
            ' A disabled input is not included in the form post, so this box's value never reaches
            ' the server; it also has no data-binding handler, so the server never fills it in
            ' this class.
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 52px; border: 1px solid black; font-weight: bold;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As ImageButton
            Dim ctrl As ImageButton = New ImageButton()
            ctrl.TemplateControl = Me
            ' The theme skin is applied before the explicit ImageUrl, CssClass and ToolTip, so
            ' those values win over the skin.
            ctrl.ApplyStyleSheetSkin(Me)
            ' "~/" is resolved by the ImageButton to an application-rooted path, so the icon loads
            ' from any row regardless of the page folder.
            ctrl.ImageUrl = "~/img/Edit.png"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "imgedit"
            ctrl.ToolTip = "Click To View the Details"
            ' Clicking raises a postback whose command bubbles to the repeater's ItemCommand event
            ' with this name.
            ctrl.CommandName = "EditItem"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-top: 1px; width: 16px; height: 16px; padding: 2px;")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control19
            Return ctrl
        End Function

        Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The data- attributes expose the row's OU_CODE, SRC_MHCODE and SRC_REQTO values to
            ' client script without extra hidden fields.
            CType(target, IAttributeAccessor).SetAttribute("data-OUCODE", Convert.ToString(container.DataItem("OU_CODE"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-MHCODE", Convert.ToString(container.DataItem("SRC_MHCODE"), CultureInfo.CurrentCulture))
            CType(target, IAttributeAccessor).SetAttribute("data-REQTO", Convert.ToString(container.DataItem("SRC_REQTO"), CultureInfo.CurrentCulture))
            ' Carries the row's SRC_SLNO as the command argument, so an ItemCommand handler can
            ' tell which request was clicked.
            target.CommandArgument = Convert.ToString(container.DataItem("SRC_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Item template builder, run once per repeater item. The order of the AddParsedSubObject
        ''' calls is the render order, so the static strings of each literal must line up with the
        ''' controls placed between them to keep the table cells well formed.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Control)
            ' Opens the <tr>, writes the row number cell and opens the sr_no cell that the next
            ' two hidden fields sit in.
            Dim rowStart As DataBoundLiteralControl = __BuildControl__control6()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(rowStart)
            Dim hidDocNo As HtmlInputHidden = __BuildControl__control7()
            parser.AddParsedSubObject(hidDocNo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim hidSrcSlNo As HtmlInputHidden = __BuildControl__control8()
            parser.AddParsedSubObject(hidSrcSlNo)
            Dim storeText As DataBoundLiteralControl = __BuildControl__control9()
            parser.AddParsedSubObject(storeText)
            Dim hidStore As HtmlInputHidden = __BuildControl__control10()
            parser.AddParsedSubObject(hidStore)
            Dim dateText As DataBoundLiteralControl = __BuildControl__control11()
            parser.AddParsedSubObject(dateText)
            Dim hidSrdDate As HtmlInputHidden = __BuildControl__control12()
            parser.AddParsedSubObject(hidSrdDate)
            Dim clinicText As DataBoundLiteralControl = __BuildControl__control13()
            parser.AddParsedSubObject(clinicText)
            Dim hidOucDesc As HtmlInputHidden = __BuildControl__control14()
            parser.AddParsedSubObject(hidOucDesc)
            Dim requestText As DataBoundLiteralControl = __BuildControl__control15()
            parser.AddParsedSubObject(requestText)
            Dim hidReqBy As HtmlInputHidden = __BuildControl__control16()
            parser.AddParsedSubObject(hidReqBy)
            Dim priorityText As DataBoundLiteralControl = __BuildControl__control17()
            parser.AddParsedSubObject(priorityText)
            ' Sits in the same cell as the priority badge, after it.
            Dim statusText As HtmlInputText = __BuildControl__control18()
            parser.AddParsedSubObject(statusText)
            ' Closes the priority cell and opens the narrow 3% cell for the edit button.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""width: 3%;"">" & vbCrLf & "                                            "))
            Dim editButton As ImageButton = __BuildControl__control19()
            parser.AddParsedSubObject(editButton)
            ' Closes the row, so each item renders exactly one <tr>.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Footer closes the table body and table; the opening tags come from the header's
            ' resource slice.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </tbody> </table>" & vbCrLf & "                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRptItemDetails() As Repeater
            Dim ctrl As Repeater = New Repeater()
            RptItemDetails = ctrl
            ctrl.TemplateControl = Me
            ' Header and footer templates are built once per data bind, the item template once per
            ' data row.
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control4))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control5))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control20))
            ctrl.ID = "RptItemDetails"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivHigReq() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divHigReq = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "SummaryCount")
            ctrl.ID = "divHigReq"
            ' Clicking the box calls the client LoadSummInfo with 'H' and the element; the low box
            ' passes 'L' and the total box 'A'.
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "LoadSummInfo('H',this);")
            Dim parser As IParserAccessor = ctrl
            ' Count starts as the literal text 0 until something replaces the div's contents.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        0" & vbCrLf & "                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivLowReq() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divLowReq = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "SummaryCount")
            ctrl.ID = "divLowReq"
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "LoadSummInfo('L',this);")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        0" & vbCrLf & "                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivtotReq() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            divtotReq = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "SummaryCount")
            ctrl.ID = "divtotReq"
            CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "LoadSummInfo('A',this);")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        0" & vbCrLf & "                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnFilter() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            hdnFilter = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnFilter"
            ' Static client ID mode renders the ID as plain "hdnFilter" with no container prefix,
            ' so client script can find it by that exact name.
            ctrl.ClientIDMode = ClientIDMode.Static
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnLoadSumm() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            btnLoadSumm = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnLoadSumm"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            ' Static ID "btnLoadSumm", as for hdnFilter; the button is hidden with display:none.
            ctrl.ClientIDMode = ClientIDMode.Static
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the UpdatePanel content. Every server control inside it takes part in the panel's
        ''' partial refreshes, including the repeater and the summary boxes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            ' The progress control is placed first in the panel, ahead of the DivContent block.
            Dim progress As UpdateProgress = __BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""DivContent"" style=""width: 100%;"">" & vbCrLf & "                "))
            Dim refreshButton As HtmlInputButton = __BuildControlbtnRefresh()
            parser.AddParsedSubObject(refreshButton)
            ' Resource slice at 13243 = 10832 + 2411, directly after the header template's slice;
            ' each following slice starts where the previous one ended.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13243, 389, True))
            Dim fromLabel As HtmlGenericControl = __BuildControlSpan1()
            parser.AddParsedSubObject(fromLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim fromDate As HtmlInputText = __BuildControltxtFDate()
            parser.AddParsedSubObject(fromDate)
            ' 13632 = 13243 + 389, continuing the contiguous run of resource slices.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13632, 315, True))
            Dim toDate As HtmlInputText = __BuildControltxtTDate()
            parser.AddParsedSubObject(toDate)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim clinicLabel As HtmlGenericControl = __BuildControlspClinic()
            parser.AddParsedSubObject(clinicLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td width=""16%"" >" & vbCrLf & "                                        "))
            Dim clinicList As DropDownList = __BuildControlddlclinic()
            parser.AddParsedSubObject(clinicList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim outletLabel As HtmlGenericControl = __BuildControlspOutlet()
            parser.AddParsedSubObject(outletLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim outletList As DropDownList = __BuildControlddloutlet()
            parser.AddParsedSubObject(outletList)
            ' 13947 = 13632 + 315; this slice of 1462 characters lies between the outlet list and
            ' the search button.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13947, 1462, True))
            Dim searchButton As HtmlInputButton = __BuildControlimgsearch()
            parser.AddParsedSubObject(searchButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </td>" & vbCrLf & "                                                     <td>" & vbCrLf & "                                                         "))
            Dim clearButton As HtmlInputButton = __BuildControlbtnClear()
            parser.AddParsedSubObject(clearButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                   </td>" & vbCrLf & "                                                </tr>" & vbCrLf & "                                            </table>" & vbCrLf & "                                            "))
            Dim allRadio As RadioButton = __BuildControlradall()
            parser.AddParsedSubObject(allRadio)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim storeRadio As RadioButton = __BuildControlradStore()
            parser.AddParsedSubObject(storeRadio)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim pharmacyRadio As RadioButton = __BuildControlradPharmecy()
            parser.AddParsedSubObject(pharmacyRadio)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </div>" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim popupButton As ImageButton = __BuildControlbtnDisplayPopup()
            parser.AddParsedSubObject(popupButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Dim alertText As HtmlInputText = __BuildControltxthdnalert()
            parser.AddParsedSubObject(alertText)
            ' 15409 = 13947 + 1462; the slice runs up to where the repeater is placed.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15409, 311, True))
            Dim itemRepeater As Repeater = __BuildControlRptItemDetails()
            parser.AddParsedSubObject(itemRepeater)
            ' 15720 = 15409 + 311; slice between the repeater and the high-priority count box.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15720, 522, True))
            Dim highCount As HtmlGenericControl = __BuildControldivHigReq()
            parser.AddParsedSubObject(highCount)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class='SummaryNote' onclick=""LoadSummInfo('H',this);"">" & vbCrLf & "                        High Priority Requests" & vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "                <div class='SummaryMain'>" & vbCrLf & "                    "))
            Dim lowCount As HtmlGenericControl = __BuildControldivLowReq()
            parser.AddParsedSubObject(lowCount)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class='SummaryNote' onclick=""LoadSummInfo('L',this);"">" & vbCrLf & "                        Low Priority Requests" & vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "                <div class='SummaryMain'>" & vbCrLf & "                    "))
            Dim totalCount As HtmlGenericControl = __BuildControldivtotReq()
            parser.AddParsedSubObject(totalCount)
            ' 16242 = 15720 + 522; slice after the total count box.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16242, 293, True))
            Dim filterField As HtmlInputHidden = __BuildControlhdnFilter()
            parser.AddParsedSubObject(filterField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim loadSummaryButton As HtmlInputButton = __BuildControlbtnLoadSumm()
            parser.AddParsedSubObject(loadSummaryButton)
            ' 16535 = 16242 + 293; final slice closing the panel content, ending at character
            ' 16846 of the resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16535, 312, True))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupd1() As UpdatePanel
            Dim ctrl As UpdatePanel = New UpdatePanel()
            upd1 = ctrl
            ctrl.TemplateControl = Me
            ' The panel's content is built by __BuildControl__control2 when the panel instantiates
            ' its template, not here.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
            ctrl.ID = "upd1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' divErrorMessage is plain markup outside the UpdatePanel, so partial refreshes of the
            ' panel leave it untouched.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divErrorMessage"">" & vbCrLf & "    </div>" & vbCrLf & "    " & vbCrLf & vbCrLf & "    "))
            Dim panel As UpdatePanel = __BuildControlupd1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As indent_departmentapproval_aspx)
            ' The title is set to an empty string here, so the rendered title stays empty unless
            ' other code sets it.
            __ctrl.Title = ""
            ' The master page must be set during FrameworkInitialize, before the content templates
            ' below are matched to its placeholders.
            __ctrl.MasterPageFile = "~/Indent/IndentHome.master"
            InitializeCulture()
            ' Each template is attached to the master placeholder with this ID; a name that
            ' matches no placeholder in the master fails when the master page is applied.
            AddContentTemplate("Masterhead", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            AddContentTemplate("DoctorContentPlaceHolder", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent2)))
            ' These two line-break literals are the only children added directly to the page.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Base initialisation runs first, before any child controls are created.
            MyBase.FrameworkInitialize()
            ' Must run before __BuildControlTree, because the tree's resource-based literals read
            ' their text through this pointer.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the shared dependency list on this request so that a change to any of the
            ' eight files invalidates the page.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on ASP.NET request validation for the request's input collections, so
            ' potentially dangerous posted values raise an error when read.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns the same fixed constant for every instance and request.
            Return 1366936260
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' No per-request work beyond the base Page processing.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
