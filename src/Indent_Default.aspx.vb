' Lists indent requisitions waiting for approval within a date range, filtered by clinic, outlet,
' request type and priority, and opens an approval dialog for a chosen requisition. Page_Load sets
' the default dates from the INDENT_APPROVAL_LIST_DAYS app setting. It then uses the hospital's
' CentralStore setting either to fill the clinic and outlet lists and call FillGrid, or to fill
' outlets for the session's hospital and call FillData. Both loaders read the date boxes and the
' store/pharmacy radios, query IndentBLL and bind RptItemDetails, and ItemDataBound queries each
' bound row's status again. Page fields such as MHCode, ReqType and l_dt start empty on every
' request and pass values between these methods, so a handler must set them before the repeater
' binds.
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core

Partial Public Class Indent_Default
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Helper for the session check, date formatting and parsing, client script registration and
    ''' logging; one instance is created per page request.
    ''' </summary>
    Dim objGenFun As New GenFunction
    ''' <summary>
    ''' Raw dd/MM/yyyy text copied from the date boxes before it is converted into Fdate and Tdate.
    ''' </summary>
    Dim strFdate As String
    Dim StrTdate As String
    Dim Outlet_Code, User_Code As String
    ''' <summary>
    ''' Holds "S" (store) or "P" (pharmacy) for GetRequisitionDetails. As a page field it is Nothing
    ''' at the start of each request and has a value only once a method has set it.
    ''' </summary>
    Dim ReqType As String ' For Default Req Type Selection
    ''' <summary>
    ''' Hospital code set by the last loader in this request; ItemDataBound reads it for every row,
    ''' so it must be set before the repeater binds.
    ''' </summary>
    Dim MHCode As String
    Dim Type As String
    ''' <summary>
    ''' When a date box is empty, conversion is skipped and these fields keep DateTime's default
    ''' value for the query.
    ''' </summary>
    Dim Fdate As DateTime
    Dim Tdate As DateTime
    ''' <summary>
    ''' Shared result table that FillOutlet, FillGrid, FillData and the ItemCommand handler each
    ''' overwrite. FillMultiHospital, LoadStoreReqPendingList and ItemDataBound declare their own
    ''' local tables, which hide this one.
    ''' </summary>
    Dim l_dt As New DataTable
    ''' <summary>
    ''' Copy of the hospital setting; each handler that needs it reads it again from IndentBLL
    ''' because page fields do not survive a postback.
    ''' </summary>
    Dim CentralStore As Boolean
    ''' <summary>
    ''' Days to go back for the default From date, taken from the INDENT_APPROVAL_LIST_DAYS app
    ''' setting.
    ''' </summary>
    Dim iBackDays As Integer = 0
    ''' <summary>
    ''' On the first request it builds the filters and loads the list. On a postback it only
    ''' re-registers the client date script and leaves reloading to the control event handlers.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Session Check

            Call objGenFun.CheckSession()

            ' Defaults are applied only on the first request, so on a postback the controls keep
            ' the values the user posted.
            If Not IsPostBack Then

                ' The setting string is compared with 0 through late-bound conversion, so a
                ' non-numeric value throws and is logged by the Catch, and the rest of the
                ' first-load setup is skipped. A value of 7 gives a From date seven days before
                ' today; 0, a negative value or a missing key gives yesterday.
                If Not IsNothing(System.Configuration.ConfigurationManager.AppSettings("INDENT_APPROVAL_LIST_DAYS")) Then
                    If (System.Configuration.ConfigurationManager.AppSettings("INDENT_APPROVAL_LIST_DAYS") > 0) Then
                        ' Val returns a Double, which is stored in the Integer field, so "7"
                        ' becomes 7 days.
                        iBackDays = Val(System.Configuration.ConfigurationManager.AppSettings("INDENT_APPROVAL_LIST_DAYS"))
                        txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-iBackDays), "dd/MM/yyyy")
                    Else
                        txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-1), "dd/MM/yyyy")
                    End If
                Else
                    txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-1), "dd/MM/yyyy")
                End If

                ' The To date is always today. Both boxes are written in the dd/MM/yyyy pattern
                ' that FillGrid and FillData parse back.
                txtTDate.Value = objGenFun.GetDateString(DateTime.Today.Date, "dd/MM/yyyy")
                Type = Request.QueryString("Type")
                ' Store requests are the default type; FillGrid and FillData check this radio to
                ' choose ReqType "S".
                radStore.Checked = True
                ' Check hospital settings, if it is central store then load all HO stores.
                CentralStore = New IndentBLL().GetHospitalSettings().CentralStore

                ' Central-store hospitals may pick any clinic and list every outlet. Other
                ' hospitals are limited to the session's hospital and outlet, and their clinic
                ' list stays hidden.
                If CentralStore Then
                    ddlclinic.Visible = True
                    spClinic.Visible = True
                    FillMultiHospital()
                    ' The outlet list is built for the clinic that FillMultiHospital preselected
                    ' from the session's HoCode.
                    FillOutlet(ddlclinic.SelectedValue)
                    ' FillOutlet always ends with index 0 selected, so on this path FillGrid
                    ' receives an empty outlet code together with the clinic code.
                    If (ddloutlet.SelectedIndex = 0) Then
                        FillGrid("", ddlclinic.SelectedValue.Trim(), "")
                    ElseIf (ddloutlet.SelectedIndex > 0) Then
                        FillGrid(ddloutlet.SelectedValue.Trim(), ddlclinic.SelectedValue.Trim(), "")
                    End If
                Else
                    ' Outlets are limited to the session hospital, and then the session's indent
                    ' outlet is preselected.
                    FillOutlet(Session("HoCode"))
                    ' Setting a value that is not in the list throws ArgumentOutOfRangeException;
                    ' the Catch logs it and the remaining setup, including FillData, does not run.
                    ddloutlet.SelectedValue = Session("IndentOutletCode")
                    ' The grid loads here only when the session outlet matched a real entry.
                    ' ddlclinic was never filled on this path, so its SelectedValue is empty and
                    ' FillGrid falls back to the session HoCode.
                    If (ddloutlet.SelectedIndex > 0) Then
                        FillGrid(ddloutlet.SelectedValue.Trim(), ddlclinic.SelectedValue.Trim(), "")
                    End If
                    ddlclinic.Visible = False
                    spClinic.Visible = False
                    ' radStore is checked above, so FillData loads store requests.
                    FillData()
                End If
            Else
                ' Postbacks re-run the client DateShow script so the date inputs are set up again
                ' on the re-rendered page.
                objGenFun.RunScript(Me, "DateShow();", False)
            End If

        Catch ex As Exception
            ' Errors are logged with the method name and request URL and are not shown to the
            ' user; the page renders with whatever was filled before the failure.
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the clinic list from IndentBLL with empty filters, adds a placeholder at index 0 and
    ''' preselects the session's hospital.
    ''' </summary>
    Public Sub FillMultiHospital()
        Dim l_dt As New DataTable
        Try
            l_dt = New IndentBLL().GetMultiHospitalList("", "", "")
            ddlclinic.Items.Clear()
            If (l_dt.Rows.Count > 0) Then
                ddlclinic.DataSource = l_dt
                ddlclinic.DataValueField = "MH_code"
                ddlclinic.DataTextField = "MHC_desc"
                ddlclinic.DataBind()
                ' The placeholder is inserted after DataBind, because binding replaces the list
                ' items. Inserting a plain string makes "--Select--" both the text and the value,
                ' so SelectedValue at index 0 returns that text rather than an empty code.
                ddlclinic.Items.Insert(0, "--Select--")
                ddlclinic.SelectedIndex = 0
                ' If HoCode is not one of the bound codes, the setter throws and the Catch logs
                ' it, leaving the placeholder selected.
                ddlclinic.SelectedValue = Session("HoCode")
            Else
                ' With no rows the list still receives its placeholder, so callers always find at
                ' least one item.
                ddlclinic.DataSource = Nothing
                ddlclinic.DataBind()
                ddlclinic.Items.Insert(0, "--Select--")
            End If

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the outlet list for a hospital code and the session user, then inserts a
    ''' placeholder at index 0 and selects it, so every call resets the outlet choice.
    ''' </summary>
    Public Sub FillOutlet(Optional ByVal MHCode As String = "")
        Try

            ' The setting is read again here because the placeholder text depends on it: "--All--"
            ' for central stores and "--Select--" otherwise.
            CentralStore = New IndentBLL().GetHospitalSettings().CentralStore
            ddloutlet.Items.Clear()
            ' Overwrites the shared l_dt. Calling without an argument passes an empty hospital
            ' code to the query.
            l_dt = New IndentBLL().GetOutletList(MHCode, Session("UserCode"), "")
            If (l_dt.Rows.Count > 0) Then
                ddloutlet.DataSource = l_dt
                ddloutlet.DataValueField = "ou_code"
                ddloutlet.DataTextField = "ouc_desc"
                ddloutlet.DataBind()
            End If
            Dim li As ListItem
            If CentralStore Then
                ' The Integer 0 becomes the item value "0", so a selected placeholder posts "0"
                ' and not an empty code; callers test SelectedIndex rather than the value.
                li = New ListItem("--All--", 0)
            Else
                li = New ListItem("--Select--", 0)
            End If

            ddloutlet.Items.Insert(0, li)
            ddloutlet.SelectedIndex = 0

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a jQuery snippet for #divMessage. An empty message clears and hides the box;
    ''' otherwise the text goes into a single-quoted html() call, is shown, and fades after 4
    ''' seconds unless bAutoHide is False.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional bAutoHide As Boolean = True)
        Dim sScript As String

        If (sMessage = "") Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" + sMessage + "');"
            sScript += "$('#divMessage').show();"

            If (bAutoHide) Then sScript += "$('#divMessage').delay(4000).fadeOut('slow');"
        End If

        ' The key combines the current second with Rnd, so several messages in one request
        ' register as separate blocks instead of a later one being dropped for reusing a key.
        ScriptManager.RegisterClientScriptBlock(Page, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub

    ''' <summary>
    ''' Loads requisitions for an outlet and hospital over the date boxes' range, optionally
    ''' narrowed to one priority. An empty MhCode falls back to the session hospital, and the code
    ''' used is copied into the MHCode field for ItemDataBound.
    ''' </summary>
    Sub FillGrid(Optional ByVal OuCode As String = "", Optional ByVal MhCode As String = "", Optional ByVal sFilter As String = "")
        Dim sSortOrder As String
        Try
            ' The inner Try logs errors. The outer Finally always clears hdnFilter and hides
            ' #divStatus, including after the Exit Sub in the "L" case.
            Try
                If MhCode.Length = 0 Then
                    MhCode = Session("HoCode")
                End If
                Me.MHCode = MhCode

                User_Code = Session("UserCode")
                strFdate = txtFDate.Value
                StrTdate = txtTDate.Value
                ' Empty boxes skip conversion, so the query receives the fields' default dates.
                If Not strFdate = "" Then
                    Call objGenFun.ConvertToDate(strFdate, Fdate, "dd/MM/yyyy")
                End If
                If Not StrTdate = "" Then
                    Call objGenFun.ConvertToDate(StrTdate, Tdate, "dd/MM/yyyy")
                End If

                ' If neither radio is checked, ReqType keeps whatever was set earlier in this
                ' request, or Nothing.
                If (radStore.Checked) Then
                    ReqType = "S"
                    objGenFun.RunScript(Me, "  $('#typeStore').addClass('ActiveButton');", True)
                ElseIf (radPharmecy.Checked) Then
                    ReqType = "P"
                    objGenFun.RunScript(Me, "  $('#typePharma').addClass('ActiveButton');", True)
                End If

                ' Overwrites the shared l_dt with the rows that ItemDataBound later checks one by
                ' one.
                l_dt = New IndentBLL().GetRequisitionDetails(Fdate, Tdate, OuCode, User_Code, ReqType, MhCode)
                ' An empty result is still bound so the repeater drops the rows from the previous
                ' render, and the client table is set up again before the warning.
                If l_dt.Rows.Count = 0 Then
                    RptItemDetails.DataSource = l_dt
                    RptItemDetails.DataBind()
                    objGenFun.RunScript(Me, "SetDatatable();", False)
                    objGenFun.RunScript(Me, "ShowError('Warning','No data found');", False)
                Else
                    objGenFun.RunScript(Me, "$('#divStatus').show();", True)
                    ' The badges count the whole result before any filter, so they show totals
                    ' even when the grid shows one priority. With 6 rows of which 2 are L and 3
                    ' are H, the badges read 2, 3 and 6, and one row has some other priority.
                    divLowReq.InnerText = l_dt.Select("SRD_PRIORITY='L'").Count
                    divHigReq.InnerText = l_dt.Select("SRD_PRIORITY='H'").Count
                    divtotReq.InnerText = l_dt.Rows.Count
                    ' sFilter comes from hdnFilter through btnLoadSumm. "L" or "H" narrows the
                    ' grid; any other non-empty value binds the full table in query order.
                    If sFilter.Length > 0 Then

                        ' Filtered views are sorted by SR_NO ascending; unfiltered binds keep the
                        ' order the query returned.
                        sSortOrder = "SR_NO ASC"

                        Select Case sFilter
                            Case "L"
                                ' If there are no low-priority rows, the warning shows and all
                                ' rows are bound in sorted order instead of leaving the grid
                                ' empty.
                                If l_dt.Select("SRD_PRIORITY='L'").Count = 0 Then
                                    objGenFun.RunScript(Me, "ShowError('Warning','No data found for search criteria');", False)
                                    RptItemDetails.DataSource = l_dt.Select("", sSortOrder)
                                    RptItemDetails.DataBind()
                                    objGenFun.RunScript(Me, "SetDatatable();", False)
                                    Exit Sub
                                Else
                                    RptItemDetails.DataSource = l_dt.Select("SRD_PRIORITY='L'", sSortOrder)
                                    RptItemDetails.DataBind()
                                    objGenFun.RunScript(Me, "SetDatatable();", False)
                                End If
                            Case "H"
                                ' Same rule as the "L" case, except that there is no early exit;
                                ' both branches reach the Finally.
                                If l_dt.Select("SRD_PRIORITY='H'").Count = 0 Then
                                    objGenFun.RunScript(Me, "ShowError('Warning','No data found for search criteria');", False)
                                    RptItemDetails.DataSource = l_dt.Select("", sSortOrder)
                                    RptItemDetails.DataBind()
                                    objGenFun.RunScript(Me, "SetDatatable();", False)
                                Else
                                    RptItemDetails.DataSource = l_dt.Select("SRD_PRIORITY='H'", sSortOrder)
                                    RptItemDetails.DataBind()
                                    objGenFun.RunScript(Me, "SetDatatable();", False)
                                End If
                            Case Else
                                RptItemDetails.DataSource = l_dt
                                RptItemDetails.DataBind()
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                        End Select
                    Else
                        RptItemDetails.DataSource = l_dt
                        RptItemDetails.DataBind()
                        objGenFun.RunScript(Me, "SetDatatable();", False)
                    End If
                End If

            Catch ex As Exception
                objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            End Try
        Finally
            ' Clearing the filter means the next Load Summary postback shows all priorities unless
            ' the client sets hdnFilter again.
            hdnFilter.Value = String.Empty
            objGenFun.RunScript(Me, "$('#divStatus').hide();", True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads requisitions for the session's outlet, user and hospital instead of the dropdowns,
    ''' which is the path used by hospitals without a central store. It also sets MHCode from the
    ''' session for ItemDataBound.
    ''' </summary>
    Public Sub FillData()
        Dim Outlet_Code As String = "'"
        Try
            Outlet_Code = System.Web.HttpContext.Current.Session("IndentOutletCode")
            User_Code = Session("UserCode")
            MHCode = Session("HoCode")
            strFdate = txtFDate.Value
            StrTdate = txtTDate.Value

            If Not strFdate = "" Then
                Call objGenFun.ConvertToDate(strFdate, Fdate, "dd/MM/yyyy")
            End If
            If Not StrTdate = "" Then
                Call objGenFun.ConvertToDate(StrTdate, Tdate, "dd/MM/yyyy")
            End If

            If (radStore.Checked) Then ReqType = "S"
            If (ReqType = "S") Then
                objGenFun.RunScript(Me, "  $('#typeStore').addClass('ActiveButton');", True)
            Else
                ' ReqType is "S" when the store option is checked or a caller set it earlier in
                ' this request. Anything else, including Nothing, becomes "P".
                ReqType = "P"
                objGenFun.RunScript(Me, "$('#typePharma').addClass('ActiveButton');", True)
            End If

            ' Unlike FillGrid, no priority filter is applied and rows are bound in the order the
            ' query returns them.
            l_dt = New IndentBLL().GetRequisitionDetails(Fdate, Tdate, Outlet_Code, User_Code, ReqType, MHCode)

            ' The badge counts change only when rows exist; an empty result leaves their earlier
            ' text in place.
            If l_dt.Rows.Count > 0 Then
                RptItemDetails.DataSource = l_dt
                RptItemDetails.DataBind()
                divLowReq.InnerText = l_dt.Select("SRD_PRIORITY='L'").Count
                divHigReq.InnerText = l_dt.Select("SRD_PRIORITY='H'").Count
                divtotReq.InnerText = l_dt.Rows.Count
                objGenFun.RunScript(Me, "$('#divLoadMsg').show();", False)
                objGenFun.RunScript(Me, "SetDatatable();", False)
            Else
                RptItemDetails.DataSource = l_dt
                RptItemDetails.DataBind()
                objGenFun.RunScript(Me, "SetDatatable();", False)
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        Finally
            ' #divLoadMsg is shown after a successful load and hidden here, and the Finally runs
            ' whether or not the load failed.
            objGenFun.RunScript(Me, "$('#divLoadMsg').hide();", False)
        End Try
    End Sub

    ''' <summary>
    ''' Requires both dates, marks the chosen type button and loads the grid from the dropdowns
    ''' without a priority filter. With no outlet chosen, central-store hospitals load the whole
    ''' clinic, while others get a warning and the focus moves to the outlet list.
    ''' </summary>
    Protected Sub imgsearch_ServerClick(sender As Object, e As System.EventArgs) Handles imgsearch.ServerClick
        Try
            If txtFDate.Value = "" Then
                ' ShowMessage writes to #divMessage instead of using ShowError, and the message
                ' hides itself after 4 seconds.
                ShowMessage("From Date Cannot be Null")
                Exit Sub
            End If
            If txtTDate.Value = "" Then
                ShowMessage("To Date Cannot be Null")
                Exit Sub
            End If
            ' FillGrid sets ReqType again from the same radios, so both places must read the
            ' radios the same way.
            If (radStore.Checked) Then
                ReqType = "S"
                objGenFun.RunScript(Me, "$('#typeStore').addClass('ActiveButton');", True)
            ElseIf (radPharmecy.Checked) Then
                ReqType = "P"
                objGenFun.RunScript(Me, "$('#typePharma').addClass('ActiveButton');", True)
            End If
            ' Index 0 is the placeholder with value "0", so only a real outlet is passed as
            ' OuCode.
            If ddloutlet.SelectedIndex > 0 Then
                FillGrid(ddloutlet.SelectedValue, ddlclinic.SelectedValue)
            Else
                ' The setting is read fresh because the CentralStore field is empty on a postback.
                If New IndentBLL().GetHospitalSettings().CentralStore Then
                    FillGrid("", ddlclinic.SelectedValue)
                Else
                    objGenFun.RunScript(Me, "ShowError('Warning','Select any Outlet');", False)
                    ddloutlet.Focus()
                End If
            End If

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles a row's edit button. It reads the requisition number and the data-OUCODE,
    ''' data-MHCODE and data-REQTO attributes of the button, then checks the item approval states.
    ''' Unless every live item is already decided, it registers a Display call that opens the
    ''' approval dialog on the client.
    ''' </summary>
    Protected Sub RptItemDetails_ItemCommand(source As Object, e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles RptItemDetails.ItemCommand
        Dim objLocalGenFun As GenFunction = New GenFunction
        Try
            If e.CommandName = "EditItem" Then
                Dim SR_NO As String
                Dim Outlet_Code As String
                Dim MHCode As String
                Dim Req_To As String
                Dim imgbtn As System.Web.UI.WebControls.ImageButton
                SR_NO = e.CommandArgument
                ' If the row has no imgedit control, FindControl returns Nothing and reading its
                ' Attributes throws into the Catch, so no dialog opens.
                imgbtn = CType(e.Item.FindControl("imgedit"), System.Web.UI.WebControls.ImageButton)

                Outlet_Code = imgbtn.Attributes.Item("data-OUCODE")
                MHCode = imgbtn.Attributes.Item("data-MHCODE")
                Req_To = imgbtn.Attributes.Item("data-REQTO")
                If (MHCode = "") Then
                    MHCode = Session("HoCode")
                End If

                ' This local Type hides the page field and is fixed to "D", so the loop counts the
                ' SRD_DEPAUTH flags and the check below takes the department branch.
                Dim Type As String = "D"
                Dim GenApprove, DepApprove As Integer
                Dim GenReject, DepReject As Integer
                Dim PartGen, PartDep As Integer

                GenApprove = 0
                DepApprove = 0
                GenReject = 0
                DepReject = 0
                PartGen = 0
                PartDep = 0

                ' Overwrites the shared l_dt with the item rows for SR_NO.
                l_dt = New IndentBLL().GetItemApproveDetails(SR_NO)
                ' When no item rows come back, all checks are skipped and the dialog opens.
                If (l_dt.Rows.Count > 0) Then
                    Dim cancel As String = ""
                    Dim LiveItems As Integer = 0
                    For i As Integer = 0 To l_dt.Rows.Count - 1

                        ' A null cancel flag counts as not cancelled. Cancelled rows add to no
                        ' count, LiveItems included. With 3 approved rows and 1 cancelled, the
                        ' sum is 3 of 3, so the approved warning shows.
                        cancel = If(IsDBNull(l_dt.Rows(i)("SRC_CANCEL")), "N", l_dt.Rows(i)("SRC_CANCEL"))
                        If (cancel = "N") Then
                            LiveItems = LiveItems + 1
                            If (Type = "G") Then
                                If (l_dt.Rows(i)("SRD_GENAUTH") = "Y") Then
                                    GenApprove = GenApprove + 1
                                ElseIf (l_dt.Rows(i)("SRD_GENAUTH") = "R") Then
                                    GenReject = GenReject + 1
                                ElseIf (l_dt.Rows(i)("SRD_GENAUTH") = "P") Then
                                    PartGen = PartGen + 1
                                End If
                            Else
                                If (l_dt.Rows(i)("SRD_DEPAUTH") = "Y") Then
                                    DepApprove = DepApprove + 1
                                ElseIf (l_dt.Rows(i)("SRD_DEPAUTH") = "R") Then
                                    DepReject = DepReject + 1
                                ElseIf (l_dt.Rows(i)("SRD_GENAUTH") = "P") Then
                                    PartGen = PartGen + 1
                                End If
                            End If
                        End If
                    Next

                    If (Type = "G") Then

                        ' The same rule as the department branch below, applied to the SRD_GENAUTH
                        ' counts.
                        If (GenApprove + GenReject = LiveItems) Then
                            If (GenApprove <> 0 And GenReject <> 0) Then
                                objLocalGenFun.RunScript(Me, "ShowError('Warning','General approval or rejection is already Done');", True)
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            ElseIf (GenApprove <> 0) Then
                                objLocalGenFun.RunScript(Me, "ShowError('Warning','General approval is already done');", True)
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            ElseIf (GenReject <> 0) Then
                                objLocalGenFun.RunScript(Me, "ShowError('Warning','Rejection is already done');", True)
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            End If
                        End If
                    Else

                        ' The dialog is blocked only when every live row is either approved or
                        ' rejected. One pending or partial row lets it open. Example: 3 rows all
                        ' "Y" give 3 = 3 and the approved warning.
                        If (DepApprove + DepReject = LiveItems) Then
                            ' Example: 2 approved and 1 rejected out of 3 live rows gives 3 = 3,
                            ' and both counts are non-zero, so the combined message shows.
                            If (DepApprove <> 0 And DepReject <> 0) Then
                                objLocalGenFun.RunScript(Me, "ShowError('Warning','Department approval or rejection is already Done');", True)
                                ' SetDatatable is registered again so the client table is rebuilt
                                ' after this postback even though the grid was not rebound.
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            ElseIf (DepApprove <> 0) Then
                                objLocalGenFun.RunScript(Me, "ShowError('Warning','Department approval is already done');", True)
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            ElseIf (DepReject <> 0) Then
                                objLocalGenFun.RunScript(Me, "ShowError('Warning','Rejection is already done');", True)
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                ' The four values are placed inside single-quoted JavaScript arguments. The fixed
                ' key "Script" allows only one such startup script to be registered per response.
                ScriptManager.RegisterStartupScript(Me, Page.GetType(), "Script", "Display('" + SR_NO + "','" + Outlet_Code + "','" + MHCode + "','" + Req_To + "');", True)
                ' The same highlight is registered again in the Finally below, so on this path it
                ' is sent twice.
                If (radPharmecy.Checked = True) Then
                    objLocalGenFun.RunScript(Me, "$('#typePharma').addClass('ActiveButton');$('#typeStore').removeClass('ActiveButton');", True)
                Else
                    objLocalGenFun.RunScript(Me, "$('#typeStore').addClass('ActiveButton');$('#typePharma').removeClass('ActiveButton');", True)
                End If
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        Finally
            ' The Finally runs on every exit, including the early warnings and logged errors, so
            ' the active type button is marked in each response.
            If (radPharmecy.Checked = True) Then
                objLocalGenFun.RunScript(Me, "$('#typePharma').addClass('ActiveButton');$('#typeStore').removeClass('ActiveButton');", True)
            Else
                objLocalGenFun.RunScript(Me, "$('#typeStore').addClass('ActiveButton');$('#typePharma').removeClass('ActiveButton');", True)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the grid with the priority filter from hdnFilter. Central stores use the dropdowns;
    ''' other hospitals rebuild the outlet list for the session hospital and reselect the session
    ''' outlet first.
    ''' </summary>
    Protected Sub btnLoadSumm_ServerClick(sender As Object, e As EventArgs) Handles btnLoadSumm.ServerClick
        CentralStore = New IndentBLL().GetHospitalSettings().CentralStore
        If CentralStore Then
            If (ddloutlet.SelectedIndex = 0) Then
                FillGrid("", ddlclinic.SelectedValue.Trim(), hdnFilter.Value)
            ElseIf (ddloutlet.SelectedIndex > 0) Then
                FillGrid(ddloutlet.SelectedValue.Trim(), ddlclinic.SelectedValue.Trim(), hdnFilter.Value)
            End If
        Else
            ' FillOutlet resets the selection to the placeholder, so the session outlet has to be
            ' set again before the index is tested.
            FillOutlet(Session("HoCode"))
            Try
                ' A session outlet missing from the list throws here and is logged, and no grid
                ' load happens.
                ddloutlet.SelectedValue = Session("IndentOutletCode")
                If (ddloutlet.SelectedIndex > 0) Then
                    FillGrid(ddloutlet.SelectedValue.Trim(), ddlclinic.SelectedValue.Trim(), hdnFilter.Value)
                End If
            Catch ex As Exception
                objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the session outlet's requisitions with an optional priority filter, following the same
    ''' steps as FillGrid but using the session codes and its own local table.
    ''' </summary>
    Private Sub LoadStoreReqPendingList(Optional ByVal sFilter As String = "")
        Dim sSortOrder As String
        Try
            Dim frmdate As DateTime
            Dim todate As DateTime
            Dim l_dt As DataTable

            Dim objIndentData As New IndentBLL
            l_dt = New DataTable

            ' A failed date conversion shows a warning but does not stop the method; the query
            ' still runs.
            If (Not objGenFun.ConvertToDate(txtFDate.Value, frmdate, "dd/MM/yyyy")) Then
                objGenFun.RunScript(Me, "ShowError('Warning','" + "Error in From Date" + "')", False)
            End If

            If (Not objGenFun.ConvertToDate(txtTDate.Value, todate, "dd/MM/yyyy")) Then
                objGenFun.RunScript(Me, "ShowError('Warning','" + "Error in To Date" + "')", False)
            End If


            If (radStore.Checked) Then
                ReqType = "S"
                objGenFun.RunScript(Me, "  $('#typeStore').addClass('ActiveButton');", True)
            ElseIf (radPharmecy.Checked) Then
                ReqType = "P"
                objGenFun.RunScript(Me, "  $('#typePharma').addClass('ActiveButton');", True)
            Else
                ' With neither radio checked, store requests are assumed, unlike FillGrid, which
                ' leaves ReqType unchanged.
                ReqType = "S"
            End If
            Outlet_Code = Session("IndentOutletCode")
            User_Code = Session("UserCode")
            MHCode = Session("HoCode")
            l_dt = objIndentData.GetRequisitionDetails(frmdate, todate, Outlet_Code, User_Code, ReqType, MHCode)
            sSortOrder = "SR_NO ASC"
            If l_dt.Rows.Count > 0 Then
                divLowReq.InnerText = l_dt.Select("SRD_PRIORITY='L'").Count
                divHigReq.InnerText = l_dt.Select("SRD_PRIORITY='H'").Count
                divtotReq.InnerText = l_dt.Rows.Count

                If sFilter.Length > 0 Then
                    Select Case sFilter
                        Case "L"
                            If l_dt.Select("SRD_PRIORITY='L'").Count = 0 Then
                                objGenFun.RunScript(Me, "ShowError('Warning','No data found for search criteria');", False)
                                RptItemDetails.DataSource = l_dt.Select("", sSortOrder)
                                RptItemDetails.DataBind()
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                                Exit Sub
                            Else
                                RptItemDetails.DataSource = l_dt.Select("SRD_PRIORITY='L'", sSortOrder)
                                RptItemDetails.DataBind()
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                            End If
                        Case "H"
                            If l_dt.Select("SRD_PRIORITY='H'").Count = 0 Then
                                objGenFun.RunScript(Me, "ShowError('Warning','No data found for search criteria');", False)
                                RptItemDetails.DataSource = l_dt.Select("", sSortOrder)
                                RptItemDetails.DataBind()
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                            Else
                                RptItemDetails.DataSource = l_dt.Select("SRD_PRIORITY='H'", sSortOrder)
                                RptItemDetails.DataBind()
                                objGenFun.RunScript(Me, "SetDatatable();", False)
                            End If
                            RptItemDetails.DataBind()
                        Case Else
                            RptItemDetails.DataSource = l_dt
                            RptItemDetails.DataBind()
                            objGenFun.RunScript(Me, "SetDatatable();", False)
                    End Select
                Else
                    RptItemDetails.DataSource = l_dt
                    RptItemDetails.DataBind()
                    objGenFun.RunScript(Me, "SetDatatable();", False)
                End If
            Else
                ' An empty result is bound so the repeater is cleared, and the badges keep their
                ' earlier text.
                RptItemDetails.DataSource = l_dt
                RptItemDetails.DataBind()
                objGenFun.RunScript(Me, "SetDatatable();", False)

            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the date range to the configured default and reloads with no priority filter. Central
    ''' stores reload through FillGrid using the posted dropdown selections; other hospitals reload
    ''' through FillData.
    ''' </summary>
    Protected Sub btnRefresh_ServerClick(sender As Object, e As System.EventArgs) Handles btnRefresh.ServerClick
        Call objGenFun.CheckSession()

        'initialize FromDate
        If Not IsNothing(System.Configuration.ConfigurationManager.AppSettings("INDENT_APPROVAL_LIST_DAYS")) Then
            ' Same default rule as the first load: 0, a negative value or a missing key gives
            ' yesterday.
            If (System.Configuration.ConfigurationManager.AppSettings("INDENT_APPROVAL_LIST_DAYS") > 0) Then
                iBackDays = Val(System.Configuration.ConfigurationManager.AppSettings("INDENT_APPROVAL_LIST_DAYS"))
                txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-iBackDays), "dd/MM/yyyy")
            Else
                txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-1), "dd/MM/yyyy")
            End If
        Else
            txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-1), "dd/MM/yyyy")
        End If

        txtTDate.Value = objGenFun.GetDateString(DateTime.Today.Date, "dd/MM/yyyy")

        Type = Request.QueryString("Type")
        CentralStore = New IndentBLL().GetHospitalSettings().CentralStore
        If CentralStore Then
            ' The outlet and clinic selections posted with this request are kept; only the dates
            ' are reset.
            If (ddloutlet.SelectedIndex = 0) Then
                FillGrid("", ddlclinic.SelectedValue, "")
            ElseIf (ddloutlet.SelectedIndex > 0) Then
                FillGrid(ddloutlet.SelectedValue, ddlclinic.SelectedValue, "")
            End If
        Else
            FillData()
        End If
    End Sub

    ''' <summary>
    ''' Shows the text the client placed in txthdnalert through ShowError. JavaScriptStringEncode
    ''' escapes quotes so the text stays inside the single-quoted argument.
    ''' </summary>
    Protected Sub btnDisplayPopup_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btnDisplayPopup.Click
        objGenFun.RunScript(Me, "ShowError('Warning','" + System.Web.HttpUtility.JavaScriptStringEncode(txthdnalert.Value) + "')", False)

    End Sub
    ''' <summary>
    ''' For each data row it hides the status box, then looks up the requisition by the hiddsrcslno
    ''' value to get the request target and the store or pharmacy code. When GetDeptApproDetails
    ''' returns no rows, the ItemCheck rows decide whether the row shows Rejected or Cancelled, and
    ''' a rejection also hides the edit button.
    ''' </summary>
    Protected Sub RptItemDetails_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles RptItemDetails.ItemDataBound
        Dim l_dt As New DataTable
        Dim Srno As String
        Dim objIndent As New IndentBLL
        Dim OuDesc, Reqto, ItemCode, StoreCode As String
        ' ItemIndex is -1 for header and footer templates, which do not contain these controls.
        If (e.Item.ItemIndex >= 0) Then
            DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Visible = False
            ' This value goes to GetItemApproveDetails, the same method ItemCommand calls with the
            ' requisition number.
            ItemCode = DirectCast(e.Item.FindControl("hiddsrcslno"), System.Web.UI.HtmlControls.HtmlInputHidden).Value
            l_dt = objIndent.GetItemApproveDetails(ItemCode)
            If Not IsNothing(l_dt) Then
                If l_dt.Rows.Count > 0 Then
                    Srno = IIf(IsDBNull(l_dt.Rows(0)("sr_no")), "", l_dt.Rows(0)("sr_no"))
                    OuDesc = IIf(IsDBNull(l_dt.Rows(0)("ouc_desc")), "", l_dt.Rows(0)("ouc_desc"))
                    Reqto = IIf(IsDBNull(l_dt.Rows(0)("Src_Reqto")), "", l_dt.Rows(0)("src_reqto"))

                    ' Reqto "S" takes st_code and "P" takes src_phacode; any other value leaves
                    ' StoreCode as Nothing when it is passed to the queries below.
                    If Reqto = "S" Then
                        StoreCode = IIf(IsDBNull(l_dt.Rows(0)("st_code")), "", l_dt.Rows(0)("st_code"))
                    End If
                    If Reqto = "P" Then
                        StoreCode = IIf(IsDBNull(l_dt.Rows(0)("src_phacode")), "", l_dt.Rows(0)("src_phacode"))
                    End If

                    l_dt.Clear()
                    ' MHCode here is the page field, which FillGrid, FillData or the clinic change
                    ' handler set earlier in this request.
                    l_dt = New IndentBLL().GetDeptApproDetails(ItemCode, MHCode, Reqto, StoreCode)

                    ' Status text is set only when the department query returns no rows; otherwise
                    ' the box stays hidden and the edit button stays visible.
                    If l_dt.Rows.Count = 0 Then
                        l_dt.Clear()
                        l_dt = New IndentBLL().ItemCheck(ItemCode, MHCode, Reqto, StoreCode)
                        If l_dt.Rows.Count > 0 Then
                            ' Each row overwrites the box, so the last row decides the text. A row
                            ' with R followed by an untouched row ends with the box hidden, yet
                            ' the edit button stays hidden because of the first row.
                            For i As Integer = 0 To l_dt.Rows.Count - 1
                                Dim avl_DepAuth, avl_canc As Object
                                avl_DepAuth = IIf(IsDBNull(l_dt.Rows(i)("SRD_DEPAUTH")), "", l_dt.Rows(i)("SRD_DEPAUTH"))
                                avl_canc = IIf(IsDBNull(l_dt.Rows(i)("src_cancel")), "", l_dt.Rows(i)("src_cancel"))
                                If avl_DepAuth = "R" Then
                                    DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Value = "Rejected"
                                    DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Visible = True
                                    DirectCast(e.Item.FindControl("imgedit"), System.Web.UI.WebControls.ImageButton).Visible = False
                                End If
                                ' A cancelled row shows "Cancelled" but keeps the edit button. A
                                ' row that is both R and Y ends as "Cancelled" with the button
                                ' hidden.
                                If avl_canc = "Y" Then
                                    DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Value = "Cancelled"
                                    DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Visible = True
                                End If
                                If avl_DepAuth <> "R" And avl_canc <> "Y" Then
                                    DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Visible = False
                                End If
                            Next
                        End If
                    Else
                        DirectCast(e.Item.FindControl("txtStatus"), System.Web.UI.HtmlControls.HtmlInputText).Visible = False

                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the outlet list for the chosen clinic and sets ReqType and the type highlight, but
    ''' does not reload the grid; the next search or summary click does that.
    ''' </summary>
    Protected Sub ddlclinic_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ddlclinic.SelectedIndexChanged
        Try
            If ddlclinic.SelectedIndex <> 0 Then
                If (New IndentBLL().GetHospitalSettings().CentralStore) Then
                    MHCode = ddlclinic.SelectedValue
                Else
                    MHCode = Session("HoCode")
                End If
                ' FillOutlet resets the outlet selection to its placeholder, so any outlet chosen
                ' before the clinic change is lost.
                FillOutlet(MHCode)

                If (radStore.Checked) Then
                    ReqType = "S"
                    objGenFun.RunScript(Me, "  $('#typeStore').addClass('ActiveButton');", True)
                Else
                    ReqType = "P"
                    objGenFun.RunScript(Me, "  $('#typePharma').addClass('ActiveButton');", True)
                End If

            Else
                objGenFun.RunScript(Me, "ShowError('Warning','Select any clinic');", False)
                ddlclinic.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the dates to yesterday through today without using INDENT_APPROVAL_LIST_DAYS and
    ''' reloads through FillData. The dropdowns are reset only afterwards, which makes no difference
    ''' to this load because FillData reads the session codes rather than the dropdowns.
    ''' </summary>
    Protected Sub btnClear_ServerClick(sender As Object, e As EventArgs) Handles btnClear.ServerClick
        Try
            txtFDate.Value = objGenFun.GetDateString(DateTime.Today.Date.AddDays(-1), "dd/MM/yyyy")
            txtTDate.Value = objGenFun.GetDateString(DateTime.Today.Date, "dd/MM/yyyy")
            FillData()
            ddloutlet.SelectedIndex = 0
            ddlclinic.SelectedIndex = 0
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
End Class
