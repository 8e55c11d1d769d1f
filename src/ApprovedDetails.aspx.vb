Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

Partial Class Indent_ApprovedDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Controls are declared WithEvents so that handlers such as DeleteButton_Click and
    ''' SaveButton_Click can attach through Handles clauses. The hidden inputs carry values across
    ''' postbacks: hdnDeleteReason is read in DeleteButton_Click, and hdnQtyDecimal and
    ''' hidrateDecimal are written in Page_Load.
    ''' </summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents updateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents TDisplay As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hdnPageState As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnEdtDbSerialNo As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnRequsetFrom As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnOutletCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnReqDocId As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnReqType As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnReqtBy As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPriority As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnReqTo As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnReqFrom As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPharCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnStoreCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnActionState As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnDeleteReason As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnFocusConntrol As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnQtyDecimal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidrateDecimal As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnitemcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnitemname As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents div_docno As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divClinic As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divstph As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divstphval As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtRemarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents div_date As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divdept As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divreqby As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divusname As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divappr As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivFunctionKeys As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents statusval As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents rptDetails As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents divAsset As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DeleteButton As Global.System.Web.UI.WebControls.Button
    Protected WithEvents SaveButton As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnDelete As Global.System.Web.UI.WebControls.Button
    Protected WithEvents CloseButton As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents MsgButton As Global.System.Web.UI.WebControls.Button
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents StoreRequisition As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Shared business-layer instance used by LoadData, SAVEDATA and several wrappers below. Other
    ''' methods create a fresh IndentBLL per call instead of using this one.
    ''' </summary>
    Dim objIndentBll As New IndentBLL
    Dim _settingsBLL As New SettingsBLL

    ''' <summary>
    ''' ASP.NET builds a new page instance for every request, so these fields start empty each time.
    ''' Page_Load and the click handlers refill the ones they need from the query string, the
    ''' session or the header row.
    ''' </summary>
    Dim MultiHos As String = ""
    Dim SrcSlno As String
    Dim St_Code As String
    Dim Src_ReqTo As String
    Dim Doc_No As String
    Dim Ouc_Desc As String
    Dim Src_ReqBy As String
    Dim Psc_desc As String
    Dim MhCode As String
    Dim concat As String
    Dim sr_no As String
    Dim mode As String
    Dim Outlet_Code As String
    Dim User_Code As String
    Dim AppScrslno As String
    Dim us_name As String
    Dim psc_name As String
    Dim srcreqto As String
    Dim GenAppr As String
    Dim Clinic As String
    Dim StatusFlag As Int32
    ''' <summary>
    ''' Reused by LoadData for two result sets in turn: first the requisition header row, then the
    ''' item rows bound to the repeater.
    ''' </summary>
    Dim l_dt As New DataTable
    Dim dtClinic As New DataTable
    ''' <summary>
    ''' These New instances are placeholders only. Each repeater loop replaces them with the
    ''' controls found in the current item, so they always point at the last row visited.
    ''' </summary>
    Dim chk_Approved As New HtmlInputCheckBox
    Dim chk_Pending As New HtmlInputCheckBox
    Dim chk_Rejected As New HtmlInputCheckBox
    Dim txtQty As New TextBox
    Dim txtUomQty As New TextBox
    Dim selUom As New HtmlSelect
    Dim ItCode As New HtmlInputHidden
    ''' <summary>
    ''' Helper used for the session check, for running client script such as ShowError, and for
    ''' writing exceptions to the log file.
    ''' </summary>
    Private _genFun As New GenFunction
    ''' <summary>
    ''' Per-row status flags filled while LoadData walks the item rows.
    ''' </summary>
    Dim bAppFlag As Boolean
    Dim bPenFlag As Boolean
    Dim bRejFlag As Boolean
    ''' <summary>
    ''' Builds a jQuery snippet for #divMessage. An empty message hides the element; otherwise the
    ''' message is inserted as HTML and shown, and with bAutoHide it fades out after 4000 ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional bAutoHide As Boolean = True)
        Dim sMsg As String = ""
        If sMessage = "" Then
            sMsg = "$('#divMessage').html('').hide();"
        Else
            sMsg = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then sMsg = sMsg & "$('#divMessage').delay(4000).fadeOut('slow');"
        End If
        ' The key joins a one-second timestamp with Rnd so that two blocks registered in the same
        ' request get different keys. ScriptManager emits a type and key pair only once, so a
        ' repeated key would be dropped.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(500)), sMsg, True)
    End Sub

    ''' <summary>
    ''' Fills the header labels and binds the item repeater for the requisition in SrcSlno. A
    ''' non-empty Msg marks a reload after a save; in that case an empty item list runs ReMsg
    ''' instead of the "No row found" warning.
    ''' </summary>
    Private Sub LoadData(Optional ByVal Msg As String = "")
        Try
            Dim Time As String
            Dim Date1 As String

            ' The session values are used only when both parameters are empty. If just one is
            ' supplied, both still come from the query string, so the missing one becomes empty.
            If Request.QueryString("mhcode") = "" And Request.QueryString("oucode") = "" Then
                MhCode = Session("HoCode")
                Outlet_Code = Session("IndentOutletCode")
            Else
                MhCode = Request.QueryString("mhcode")
                Outlet_Code = Request.QueryString("oucode")
            End If
            User_Code = Session("UserCode")
            ' div_date is later parsed by DeleteButton_Click with the pattern "dd/MM/yyyy hh:mm:ss
            ' tt". These two formats must stay in step, or the audit date cannot be converted.
            Date1 = Format(System.DateTime.Today, "dd/MM/yyyy")
            Time = Format(TimeOfDay, "hh:mm:ss tt")
            div_date.InnerText = Date1 & " " & Time
            ' us_name comes from the "usname" query parameter read in Page_Load.
            divusname.InnerText = us_name

            l_dt.Clear()
            ' Header query for the requisition. It supplies the document number, the request
            ' target and the store or pharmacy code, department, remarks, requester and hospital
            ' code.
            l_dt = objIndentBll.GetItemApproveDetails(SrcSlno)

            If l_dt.Rows.Count > 0 Then
                div_docno.InnerText = IIf(IsDBNull(l_dt.Rows(0)("SR_NO")), "", l_dt.Rows(0)("SR_NO"))
                srcreqto = IIf(IsDBNull(l_dt.Rows(0)("SRC_REQTO")), "", l_dt.Rows(0)("SRC_REQTO"))
                ' SRC_REQTO picks the source: "S" takes the store code and store description, and
                ' "P" takes the pharmacy code and name. Any other value leaves St_Code as
                ' Page_Load set it from the "stcode" query parameter.
                If srcreqto = "S" Then
                    divstph.InnerText = "Store"
                    St_Code = IIf(IsDBNull(l_dt.Rows(0)("ST_CODE")), "", l_dt.Rows(0)("ST_CODE"))
                    ' ProperCase capitalises each word, so "MAIN STORE" is shown as "Main Store".
                    divstphval.InnerText = StrConv(IIf(IsDBNull(l_dt.Rows(0)("PSC_DESC")), "", l_dt.Rows(0)("PSC_DESC")), VbStrConv.ProperCase)
                End If
                If srcreqto = "P" Then
                    divstph.InnerText = "Pharmacy"
                    St_Code = IIf(IsDBNull(l_dt.Rows(0)("SRC_PHACODE")), "", l_dt.Rows(0)("SRC_PHACODE"))
                    divstphval.InnerText = StrConv(IIf(IsDBNull(l_dt.Rows(0)("PHC_NAME")), "", l_dt.Rows(0)("PHC_NAME")), VbStrConv.ProperCase)
                End If

                divdept.InnerText = StrConv(IIf(IsDBNull(l_dt.Rows(0)("OUC_DESC")), "", l_dt.Rows(0)("OUC_DESC")), VbStrConv.ProperCase)
                txtRemarks.Value = StrConv(IIf(IsDBNull(l_dt.Rows(0)("SRC_REMARKS")), "", l_dt.Rows(0)("SRC_REMARKS")), VbStrConv.ProperCase)
                divreqby.InnerText = StrConv(IIf(IsDBNull(l_dt.Rows(0)("SRC_REQUEST")), "", l_dt.Rows(0)("SRC_REQUEST")), VbStrConv.ProperCase)
                dtClinic.Clear()
                ' The requisition's own hospital code. It is used to look up the hospital
                ' description and is passed to both item queries below.
                Clinic = IIf(IsDBNull(l_dt.Rows(0)("SRC_MHCODE")), "", l_dt.Rows(0)("SRC_MHCODE"))
                dtClinic = New IndentBLL().GetMultiHospitalList(Clinic, "", "")
                If dtClinic.Rows.Count > 0 Then
                    divClinic.InnerText = If(IsDBNull(dtClinic.Rows(0)("MHC_DESC")), "", StrConv(dtClinic.Rows(0)("MHC_DESC"), VbStrConv.ProperCase))
                End If

                Ouc_Desc = IIf(IsDBNull(l_dt.Rows(0)("ouc_desc")), "", l_dt.Rows(0)("ouc_desc"))
                Src_ReqBy = IIf(IsDBNull(l_dt.Rows(0)("src_request")), "", l_dt.Rows(0)("src_request"))
                l_dt.Clear()
                ' Mode "G" loads general-approval item rows, which also need the outlet code. Any
                ' other mode, including empty, loads department-approval rows. Both queries use
                ' the St_Code and srcreqto values just taken from the header.
                If mode = "G" Then
                    TDisplay.InnerText = "General Approval Details"
                    l_dt = New IndentBLL().GetGeneralApprItemDetails(SrcSlno, St_Code, Clinic, srcreqto, Outlet_Code)
                Else
                    TDisplay.InnerText = "Department Approval Details "
                    l_dt = New IndentBLL().GetDeptApproDetails(SrcSlno, Clinic, srcreqto, St_Code)
                End If

                ' No item rows: a first load warns, while a reload after a save runs the page's
                ' ReMsg script.
                If l_dt.Rows.Count = 0 Then
                    If Msg.Length = 0 Then
                        _genFun.RunScript(Me, "ShowError('Warning','No row found ');", False)
                    Else
                        ScriptManager.RegisterStartupScript(Me, Me.Page.GetType(), "Script", "ReMsg();", True)
                    End If
                Else
                    If l_dt.Rows.Count > 0 Then
                        rptDetails.DataSource = l_dt
                        rptDetails.DataBind()
                        ' The repeater is bound directly to l_dt, so item i matches row i. That
                        ' alignment lets the loop read the flags of l_dt.Rows(i) for the
                        ' checkboxes of item i.
                        For i As Int32 = 0 To rptDetails.Items.Count - 1
                            chk_Approved = DirectCast(rptDetails.Items(i).FindControl("chkapproved"), HtmlInputCheckBox)
                            chk_Pending = DirectCast(rptDetails.Items(i).FindControl("chkPending"), HtmlInputCheckBox)
                            chk_Rejected = DirectCast(rptDetails.Items(i).FindControl("chekRejected"), HtmlInputCheckBox)
                            ' Sets the UOM dropdown to the unit type held in the row's hidden
                            ' field, so the list opens on the item's actual unit.
                            Dim ItmUom As String = DirectCast(rptDetails.Items(i).FindControl("hidActualUomType"), HtmlInputHidden).Value
                            DirectCast(rptDetails.Items(i).FindControl("selUom"), HtmlSelect).Value = ItmUom
                            chk_Approved.Checked = False
                            chk_Pending.Checked = False
                            chk_Rejected.Checked = False
                            ' A null flag becomes the string "false", which converts to False when
                            ' assigned to the Boolean. For example, a DBNull Approved value leaves
                            ' chkapproved unchecked, and True checks it.
                            bAppFlag = IIf(IsDBNull(l_dt.Rows(i)("Approved")), "false", l_dt.Rows(i)("Approved"))
                            bRejFlag = IIf(IsDBNull(l_dt.Rows(i)("Rejected")), "false", l_dt.Rows(i)("Rejected"))
                            bPenFlag = IIf(IsDBNull(l_dt.Rows(i)("Pending")), "false", l_dt.Rows(i)("Pending"))
                            chk_Approved.Checked = bAppFlag
                            chk_Pending.Checked = bPenFlag
                            chk_Rejected.Checked = bRejFlag
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            ' Exceptions are logged with the method name and raw URL but not rethrown. The page
            ' still renders with whatever was filled in before the failure.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message + _
                                 " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every request, postbacks included, before the button handlers. It is what restores
    ''' the query-string fields that SAVEDATA and DeleteButton_Click do not read themselves.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFun.CheckSession()
        SrcSlno = Request.QueryString("SrcSlno")
        sr_no = Request.QueryString("srno")
        mode = Request.QueryString("mode")
        Psc_desc = Request.QueryString("pscdesc")
        us_name = Request.QueryString("usname")
        St_Code = Request.QueryString("stcode")
        srcreqto = Request.QueryString("reqto")
        ' The first settings row supplies the decimal places for quantity and for inventory
        ' values, and exposes them to the page through hidden inputs. With no row, the hidden
        ' fields keep their posted values.
        Dim Dtinventorysettings As DataTable = New PharmacyStoreBLL().GetInventorySettingsForHospital()
        If Dtinventorysettings.Rows.Count > 0 Then
            hdnQtyDecimal.Value = Dtinventorysettings.Rows(0)("HON_DECIMAL")
            hidrateDecimal.Value = Dtinventorysettings.Rows(0)("HON_INVENTORYDECIMAL")
        End If
        ' Binding happens only on the first GET. On postback the repeater is rebuilt from view
        ' state, so the checkbox and quantity values the user posted reach SaveButton_Click;
        ' rebinding here would overwrite them.
        If Not IsPostBack Then
            LoadData()
        End If
    End Sub

    ''' <summary>
    ''' Cancels the whole requisition and writes an audit log entry. The business layer refuses if
    ''' department or general approval has already begun.
    ''' </summary>
    Protected Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Try
            mode = Request.QueryString("mode")
            SrcSlno = Request.QueryString("SrcSlno")
            MhCode = Request.QueryString("HoCode")
            srcreqto = Request.QueryString("reqto")
            ' Same session fallback as in LoadData: both "mhcode" and "oucode" must be empty
            ' before the session values are used.
            If Request.QueryString("mhcode") = "" And Request.QueryString("oucode") = "" Then
                MhCode = Session("HoCode")
                Outlet_Code = Session("IndentOutletCode")
            Else
                MhCode = Request.QueryString("mhcode")
                Outlet_Code = Request.QueryString("oucode")
            End If

            ' Audit record describing the cancellation, with the before and after state text, the
            ' user, the hospital and the client machine.
            Dim _dto As New ApplogDto
            _dto.APC_MODULE = "IT"
            _dto.APC_DOCNO = SrcSlno

            Dim DocDate As Date
            ' Rebuilds the document date from the text LoadData wrote into div_date, using the
            ' same pattern.
            _genFun.ConvertToDate(div_date.InnerText, DocDate, "dd/MM/yyyy hh:mm:ss tt")

            _dto.APD_DOCDATE = DocDate
            _dto.APC_TYPE = "CANCELLED INDENT REQUEST"
            _dto.APC_BEFORE = "Active - Not Deleted"
            _dto.APC_ACTION = "C"
            _dto.APC_AFTER = "Indent Store/Pharmacy Request, Doc No :  " + SrcSlno + " Cancelled"
            _dto.PT_NO = ""
            _dto.US_CODE = Session("UserCode")
            ' The cancellation reason arrives through the hidden input hdnDeleteReason on this
            ' postback.
            _dto.APC_REASON = hdnDeleteReason.Value
            _dto.CREATED_US_CODE = Session("UserCode")
            ' The hospital code is taken from the session, whatever the query string says.
            _dto.APC_MHCODE = Session("HoCode")
            _dto.APC_MACHINE = _genFun.GetClientIPAddress()
            ' Environment.UserName is the account the server process runs under, not the browser
            ' user.
            _dto.APC_OSUSER = System.Environment.UserName
            _dto.APC_MODULEFROM = "WEBMODULE"

            ' The result is either a String status code or a Boolean, and the checks below branch
            ' on its runtime type.
            Dim returnvalue As Object = New IndentBLL().CancelApproveDetails(SrcSlno, mode, "", _dto)

            ' BEGINDEPAPPR and BEGINGENAPPR mean approval has already started, so deletion is
            ' refused. Any other string is reported as a generic error.
            If TypeOf (returnvalue) Is String Then
                If returnvalue = "BEGINDEPAPPR" Then
                    _genFun.RunScript(Me, "ShowError('Warning','Department approval already begin, cannot delete');", False)
                ElseIf returnvalue = "BEGINGENAPPR" Then
                    _genFun.RunScript(Me, "ShowError('Warning','General approval already begin, cannot delete');", False)
                Else
                    _genFun.RunScript(Me, "ShowError('Error','Something went Wrong');", False)
                End If
            ElseIf TypeOf (returnvalue) Is Boolean Then

                ' On success, the confirmation is followed by the page's ReMsg startup script.
                If CBool(returnvalue) = True Then
                    _genFun.RunScript(Me, "ShowError('Info','Data deleted successfully');", False)
                    ScriptManager.RegisterStartupScript(Me, Me.Page.GetType(), "Script", "ReMsg();", True)
                Else
                    _genFun.RunScript(Me, "ShowError('Error','Unable to delete data');", False)
                End If
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message + _
                                 " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Interprets SAVEDATA's result: a String is a generic error, and True reloads the grid with
    ''' Msg "Complete". When validation stops SAVEDATA early it returns Nothing, which matches
    ''' neither type, so only SAVEDATA's own warning appears.
    ''' </summary>
    Protected Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Try
            Dim returnvalue As Object = SAVEDATA()
            If TypeOf (returnvalue) Is String Then
                _genFun.RunScript(Me, "ShowError('Error','Something went Wrong');", False)
            ElseIf TypeOf (returnvalue) Is Boolean Then
                If CBool(returnvalue) = True Then
                    _genFun.RunScript(Me, "ShowError('Info','Data saved successfully ');", False)
                    LoadData("Complete")
                Else
                    _genFun.RunScript(Me, "ShowError('Error','Failed to save data ');", False)
                End If
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message + _
                                 " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes over the repeater. The first validates every row; the second turns each
    ''' row with a status into an ApprovalRequisitionItem, and the collected request goes to
    ''' SaveApproveDetails.
    ''' </summary>
    Function SAVEDATA() As Object
        Dim Appr As New ApprovalRequisitionDto
        Dim returnValue As Object
        Dim old_ItCode As String = ""
        Dim Mhcode As String
        Dim Outlet As String
        Dim itemstatus As String
        Dim CountPro As Integer
        Try
            AppScrslno = Request.QueryString("SrcSlno")
            SrcSlno = Request.QueryString("SrcSlno")
            mode = Request.QueryString("mode")
            ' An empty mode is treated as department approval ("D"). The value is sent as
            ' SrcAprType.
            If mode = "" Then
                mode = "D"
            End If
            ' Unlike LoadData, the hospital code here comes only from the query string, with no
            ' session fallback.
            Mhcode = Request.QueryString("mhcode")
            Outlet = Request.QueryString("oucode")
            GenAppr = mode
            ' Validation pass: every row needs a non-zero UOM quantity and at most one status box
            ' ticked.
            For i As Integer = 0 To rptDetails.Items.Count - 1 'loop the repeater control
                chk_Approved = DirectCast(rptDetails.Items(i).FindControl("chkapproved"), HtmlInputCheckBox)
                chk_Pending = DirectCast(rptDetails.Items(i).FindControl("chkPending"), HtmlInputCheckBox)
                chk_Rejected = DirectCast(rptDetails.Items(i).FindControl("chekRejected"), HtmlInputCheckBox)
                txtQty = DirectCast(rptDetails.Items(i).FindControl("txtQty"), TextBox)
                txtUomQty = DirectCast(rptDetails.Items(i).FindControl("txtUomQty"), TextBox)
                selUom = DirectCast(rptDetails.Items(i).FindControl("selUom"), HtmlSelect)
                ItCode = DirectCast(rptDetails.Items(i).FindControl("hdnItemId"), HtmlInputHidden)
                Dim Count As Int32 = 0
                If chk_Approved.Checked = True Then
                    StatusFlag = StatusFlag + 1
                    Count = Count + 1
                    itemstatus = "Y"
                    CountPro = CountPro + 1
                End If
                If chk_Pending.Checked = True Then
                    Count = Count + 1
                    itemstatus = "P"
                    CountPro = CountPro + 1
                End If
                If chk_Rejected.Checked = True Then
                    Count = Count + 1
                    itemstatus = "R"
                    CountPro = CountPro + 1
                End If
                ' Val returns 0 for empty or non-numeric text ("" or "abc") and reads leading
                ' digits ("3kg" gives 3). A zero on any row stops the save, even on rows with no
                ' status.
                If Val(txtUomQty.Text) = 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Enter quantity ');", False)
                    txtUomQty.Focus()
                    Exit Function
                End If
                ' Example: Approved and Rejected both ticked gives Count 2. All three boxes of
                ' that row are cleared and the save stops.
                If Count > 1 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Multiple selection for status is not allowed ');", False)
                    chk_Approved.Focus()
                    chk_Approved.Checked = False
                    chk_Pending.Checked = False
                    chk_Rejected.Checked = False
                    Exit Function
                End If
            Next i
            ' CountPro is zero only when no box is ticked on any row.
            If CountPro = 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Select any item status ');", False)
                chk_Approved.Focus()
                Exit Function
            End If

            Appr.SrcSlno = SrcSlno
            Appr.SrcAprType = GenAppr
            Appr.SrcMhCode = Mhcode
            Appr.Remarks = txtRemarks.Value
            ' Build pass: only rows with a ticked box become items. Validation has already ensured
            ' at most one box per row, so itemstatus is that box's code: Y, P or R.
            With rptDetails
                Dim Count As Int32 = 0
                For j As Int32 = 0 To .Items.Count - 1
                    chk_Approved = DirectCast(.Items(j).FindControl("chkapproved"), HtmlInputCheckBox)
                    chk_Pending = DirectCast(.Items(j).FindControl("chkPending"), HtmlInputCheckBox)
                    chk_Rejected = DirectCast(.Items(j).FindControl("chekRejected"), HtmlInputCheckBox)
                    ' Count is reset for each row. CountPro keeps accumulating from the first pass
                    ' but is not checked again.
                    Count = 0
                    If chk_Approved.Checked = True Then
                        Count = Count + 1
                        itemstatus = "Y"
                        CountPro = CountPro + 1
                    End If
                    If chk_Pending.Checked = True Then
                        Count = Count + 1
                        itemstatus = "P"
                        CountPro = CountPro + 1
                    End If
                    If chk_Rejected.Checked = True Then
                        Count = Count + 1
                        itemstatus = "R"
                        CountPro = CountPro + 1
                    End If
                    If Count <> 0 Then
                        Dim x As New ApprovalRequisitionItem
                        x.SrcItemCode = DirectCast(.Items(j).FindControl("hdnItemId"), HtmlInputHidden).Value
                        ' Converting the text to Integer rounds a fraction to the nearest even
                        ' number, so "2.5" becomes 2 and "3.5" becomes 4. Non-numeric text throws
                        ' and lands in the Catch, which returns False.
                        x.SrnQty = CType(DirectCast(.Items(j).FindControl("txtQty"), TextBox).Text, Integer)
                        x.SRN_UOMQTY = CType(DirectCast(.Items(j).FindControl("txtUomQty"), TextBox).Text, Integer)
                        x.SRC_UOMTYPE = DirectCast(.Items(j).FindControl("selUom"), HtmlSelect).Value
                        x.SrcSlno = SrcSlno
                        x.SrcStatus = itemstatus
                        Appr.ApprovalRequisition.Add(x)
                    End If
                Next
            End With

            ' An empty item list means no request is sent and an error is shown. The function then
            ' returns Nothing.
            If Appr.ApprovalRequisition.Count > 0 Then
                Return objIndentBll.SaveApproveDetails(Appr)
            Else
                _genFun.RunScript(Me, "ShowError('Error','Failed to update data ');", False)
            End If
        Catch ex As Exception
            ' Any exception makes the function return False, which SaveButton_Click reports as
            ' "Failed to save data".
            returnValue = False
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message + _
                                 " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Thin wrapper that forwards all arguments unchanged to a new IndentBLL instance and returns
    ''' its result.
    ''' </summary>
    Public Function InsertGenIndentAuth(ByVal AppScrslno As String, ByVal AicSlno As String, ByVal concat As String, _
                                     ByVal Iactype As String, ByVal IacStatus As String, ByVal Uscode As String, ByVal Mhcode As String) As Object

        Return New IndentBLL().InsertGenIndentAuth(AppScrslno, AicSlno, concat, Iactype, IacStatus, Uscode, Mhcode)

    End Function

    ''' <summary>
    ''' Forwards to InsertAuthDetails on the shared objIndentBll instance.
    ''' </summary>
    Public Function InsertAuth(ByVal srcslno As String, ByVal keyval As String, ByVal concat As String, _
                                ByVal Iac_Status As String, ByVal Mhcode As String) As Object

        Return objIndentBll.InsertAuthDetails(srcslno, keyval, concat, Iac_Status, Mhcode)

    End Function
    ''' <summary>
    ''' Forwards the requisition number, hospital code and approval type to UpdateMasterDetails.
    ''' </summary>
    Public Function UpdateMaster(ByVal srcslno As String, ByVal MhCode As String, ByVal GenAppr As String) As Object
        Return objIndentBll.UpdateMasterDetails(srcslno, MhCode, GenAppr)

    End Function
    ''' <summary>
    ''' Forwards one item's status and quantity to UpdateApproveDetails and returns its Boolean
    ''' result.
    ''' </summary>
    Public Function UpdateDetail(ByVal strstatus As String, ByVal Qty As String, ByVal SrcSlno As String, _
                                  ByVal Itcode As String, ByVal MHCode As String, ByVal GenAppr As String) As Boolean
        Return objIndentBll.UpdateApproveDetails(strstatus, Qty, SrcSlno, Itcode, MHCode, GenAppr)
    End Function
    ''' <summary>
    ''' Forwards to a new IndentBLL instance with the arguments passed through as given.
    ''' </summary>
    Public Function UpdateIndentAuthMasterGenAppr(ByVal AppScrslno As String, ByVal MultiHos As String, ByVal MhCode As String) As Boolean
        Return New IndentBLL().UpdateIndentAuthMasterGenAppr(AppScrslno, MultiHos, MhCode)
    End Function
    ''' <summary>
    ''' The mhcode argument is not passed on; the session's "HoCode" is sent in its place.
    ''' </summary>
    Public Function updateStrmeddetlGenAppr(ByVal SrcSlno As String, ByVal ItCode As String, ByVal MultiHos As String, ByVal mhcode As String) As Boolean
        Return New IndentBLL().updateStrmeddetlGenAppr(SrcSlno, ItCode, MultiHos, Session("HoCode"))
    End Function

    ''' <summary>
    ''' As above, the Mhcode argument is replaced by the session's "HoCode".
    ''' </summary>
    Public Function UpdateIndentAuthGeneralAppr(ByVal SrcSlno As String, ByVal MultiHos As String, ByVal Mhcode As String) As Boolean
        Return New IndentBLL().UpdateIndentAuthGeneralAppr(SrcSlno, MultiHos, Session("HoCode"))
    End Function
    ''' <summary>
    ''' Forwards to DeleteDeptArrovalDetails, again sending the session's "HoCode" instead of the
    ''' Mhcode argument.
    ''' </summary>
    Public Function DeleteDeptArrovalDetails(ByVal SrcSlno As String, ByVal MultiHos As String, ByVal Mhcode As String) As Boolean
        Return New IndentBLL().DeleteDeptArrovalDetails(SrcSlno, MultiHos, Session("HoCode"))
    End Function
End Class
