Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Approval of store and pharmacy requisitions (indents): the department stage "D" and the
    ''' general stage "G". A MultiHos or Mhcode argument names a hospital of a multi-hospital set-up;
    ''' a request's serial number is unique here, so the changes go by it, and the authorisation
    ''' records keep the approving hospital.
    ''' </summary>
    Public Class IndentBLL
        Private ReadOnly _db As New Database

        Private Const LinesSql As String = "SELECT d.it_code, i.itc_desc, d.src_slno, i.mcc_desc, i.itc_alias, i.itc_assestitem," &
            " os.itn_qoh AS outletstock, ss.itn_qoh, COALESCE(ss.itn_value, 0) AS storestockval, i.medbox, i.medstrips," &
            " COALESCE({qty}, d.srn_qty) AS srn_qty, COALESCE({uomqty}, d.srn_uomqty) AS srn_uomqty," &
            " COALESCE({uomtype}, d.src_uomtype) AS src_uomtype," &
            " {status} = 'Y' AS approved, {status} = 'P' AS pending, {status} = 'R' AS rejected" &
            " FROM strmeddetl d JOIN strmedmast m ON m.src_slno = d.src_slno JOIN item i ON i.it_code = d.it_code" &
            " LEFT JOIN stock os ON os.it_code = d.it_code AND os.loc_code = COALESCE(@outlet, m.src_oucode)" &
            " LEFT JOIN stock ss ON ss.it_code = d.it_code AND ss.loc_code = @store" &
            " WHERE d.src_slno = @slno AND m.src_cancel = 'N' {where} ORDER BY d.it_code"

        ''' <summary>The request's header, cancelled or not.</summary>
        Public Function GetItemApproveDetails(ByVal SrcSlno As String) As DataTable
            Return _db.GetTable("SELECT m.sr_no, m.src_reqto, m.st_code, s.psc_desc, m.src_phacode, p.phc_name, o.ouc_desc," &
                " m.src_remarks, m.src_request, m.src_mhcode FROM strmedmast m" &
                " LEFT JOIN store s ON s.st_code = m.st_code LEFT JOIN pharmacy p ON p.phc_code = m.src_phacode" &
                " LEFT JOIN outlet o ON o.ou_code = m.src_oucode WHERE m.src_slno = @slno", "slno", SrcSlno)
        End Function

        ''' <summary>The hospital of the code, or all for ""; the page passes "" for the other two.</summary>
        Public Function GetMultiHospitalList(ByVal MhCode As String, ByVal MhcDesc As String, ByVal ExceptCode As String) As DataTable
            Return _db.GetTable("SELECT mh_code, mhc_desc FROM hospital WHERE (@code = '' OR mh_code = @code) ORDER BY mh_code", "code", MhCode)
        End Function

        ''' <summary>
        ''' The lines of a live request with the department's status and quantities; stock at the
        ''' requesting department and at the store or pharmacy asked (StCode). Clinic and srcreqto
        ''' are the request's own.
        ''' </summary>
        Public Function GetDeptApproDetails(ByVal SrcSlno As String, ByVal Clinic As String, ByVal srcreqto As String, ByVal StCode As String) As DataTable
            Return _db.GetTable(LinesSql.Replace("{qty}", "d.src_deptqty").Replace("{uomqty}", "d.src_deptuomqty") _
                .Replace("{uomtype}", "d.src_deptuomtype").Replace("{status}", "d.src_deptstatus").Replace("{where}", ""),
                "slno", SrcSlno, "store", StCode, "outlet", Nothing)
        End Function

        ''' <summary>
        ''' The lines that the department approved, with the general status and quantities (the
        ''' department's until then); outlet stock at OutletCode.
        ''' </summary>
        Public Function GetGeneralApprItemDetails(ByVal SrcSlno As String, ByVal StCode As String, ByVal Clinic As String, ByVal srcreqto As String, ByVal OutletCode As String) As DataTable
            Return _db.GetTable(LinesSql.Replace("{qty}", "d.src_genqty, d.src_deptqty").Replace("{uomqty}", "d.src_genuomqty, d.src_deptuomqty") _
                .Replace("{uomtype}", "d.src_genuomtype, d.src_deptuomtype").Replace("{status}", "d.src_genstatus") _
                .Replace("{where}", "AND d.src_deptstatus = 'Y'"),
                "slno", SrcSlno, "store", StCode, "outlet", OutletCode)
        End Function

        ''' <summary>
        ''' Stores one stage's approval: its authorisation record ("P" while a line is pending, else
        ''' "Y"), each line's status and quantities, the remarks and the request's stage.
        ''' </summary>
        Public Function SaveApproveDetails(ByVal Appr As Domain.ApprovalRequisitionDto) As Object
            Dim Stage As String = Appr.SrcAprType
            Dim AuthKey As String = Appr.SrcSlno & Stage
            Dim Pending As Boolean = Appr.ApprovalRequisition.Exists(Function(x) x.SrcStatus = "P")
            Dim Saved As Boolean = False
            _db.BeginWork()
            Try
                If Stage = "G" Then
                    InsertGenIndentAuth(Appr.SrcSlno, AuthKey, Appr.Remarks, "G", If(Pending, "P", "Y"), HttpContext.Current.Session("UserCode"), Appr.SrcMhCode)
                    UpdateIndentAuthMasterGenAppr(Appr.SrcSlno, "", Appr.SrcMhCode)
                Else
                    InsertAuthDetails(Appr.SrcSlno, AuthKey, Appr.Remarks, If(Pending, "P", "Y"), Appr.SrcMhCode)
                End If
                For Each x As Domain.ApprovalRequisitionItem In Appr.ApprovalRequisition
                    UpdateApproveDetails(x.SrcStatus, x.SrnQty, x.SrcSlno, x.SrcItemCode, Appr.SrcMhCode, Stage)
                    _db.Execute("UPDATE strmeddetl SET src_" & StageColumn(Stage) & "uomqty = @uomqty, src_" & StageColumn(Stage) & "uomtype = @uomtype" &
                        " WHERE src_slno = @slno AND it_code = @it", "uomqty", x.SRN_UOMQTY, "uomtype", x.SRC_UOMTYPE, "slno", x.SrcSlno, "it", x.SrcItemCode)
                    If Stage = "G" AndAlso x.SrcStatus = "Y" Then updateStrmeddetlGenAppr(x.SrcSlno, x.SrcItemCode, "", Appr.SrcMhCode)
                Next
                _db.Execute("UPDATE strmedmast SET src_remarks = @remarks WHERE src_slno = @slno", "remarks", Appr.Remarks, "slno", Appr.SrcSlno)
                Saved = UpdateMasterDetails(Appr.SrcSlno, Appr.SrcMhCode, Stage)
            Finally
                _db.EndWork(Saved)
            End Try
            Return Saved
        End Function

        ''' <summary>
        ''' Cancels a live request and logs it, unless the stage that mode names has begun: then it
        ''' answers "BEGINDEPAPPR" or "BEGINGENAPPR". False when no live request has that number.
        ''' </summary>
        Public Function CancelApproveDetails(ByVal SrcSlno As String, ByVal mode As String, ByVal MultiHos As String, ByVal dto As Domain.ApplogDto) As Object
            Dim Stage As String = If(mode = "G", "G", "D")
            If _db.GetTable("SELECT 1 FROM indentauth WHERE src_slno = @slno AND iac_type = @type", "slno", SrcSlno, "type", Stage).Rows.Count > 0 Then
                Return If(Stage = "G", "BEGINGENAPPR", "BEGINDEPAPPR")
            End If
            Dim Cancelled As Boolean = False
            _db.BeginWork()
            Try
                Cancelled = _db.Execute("UPDATE strmedmast SET src_cancel = 'Y' WHERE src_slno = @slno AND src_cancel = 'N'", "slno", SrcSlno) = 1
                If Cancelled Then
                    _db.Execute("INSERT INTO applog (apc_module, apc_docno, apd_docdate, apc_type, apc_before, apc_action, apc_after, pt_no, us_code," &
                        " apc_reason, created_us_code, apc_mhcode, apc_machine, apc_osuser, apc_modulefrom) VALUES (@module, @docno, @docdate, @type," &
                        " @before, @action, @after, @ptno, @uscode, @reason, @created, @mhcode, @machine, @osuser, @modulefrom)",
                        "module", dto.APC_MODULE, "docno", dto.APC_DOCNO, "docdate", dto.APD_DOCDATE, "type", dto.APC_TYPE, "before", dto.APC_BEFORE,
                        "action", dto.APC_ACTION, "after", dto.APC_AFTER, "ptno", dto.PT_NO, "uscode", dto.US_CODE, "reason", dto.APC_REASON,
                        "created", dto.CREATED_US_CODE, "mhcode", dto.APC_MHCODE, "machine", dto.APC_MACHINE, "osuser", dto.APC_OSUSER,
                        "modulefrom", dto.APC_MODULEFROM)
                End If
            Finally
                _db.EndWork(Cancelled)
            End Try
            Return Cancelled
        End Function

        ''' <summary>Writes the authorisation record of one stage (Iactype D or G) of a request.</summary>
        Public Function InsertGenIndentAuth(ByVal AppScrslno As String, ByVal AicSlno As String, ByVal concat As String,
                                            ByVal Iactype As String, ByVal IacStatus As String, ByVal Uscode As String, ByVal Mhcode As String) As Object
            Return _db.Execute("INSERT INTO indentauth (src_slno, iac_type, aic_slno, iac_status, iac_remarks, us_code, mh_code)" &
                " VALUES (@slno, @type, @aic, @status, @remarks, @uscode, @mhcode) ON CONFLICT (src_slno, iac_type) DO UPDATE SET" &
                " aic_slno = @aic, iac_status = @status, iac_remarks = @remarks, us_code = @uscode, mh_code = @mhcode, iac_date = now()",
                "slno", AppScrslno, "type", Iactype, "aic", AicSlno, "status", IacStatus, "remarks", concat, "uscode", Uscode, "mhcode", Mhcode) = 1
        End Function

        ''' <summary>Writes the department's authorisation record, by the signed-in user.</summary>
        Public Function InsertAuthDetails(ByVal srcslno As String, ByVal keyval As String, ByVal concat As String,
                                          ByVal Iac_Status As String, ByVal Mhcode As String) As Object
            Return InsertGenIndentAuth(srcslno, keyval, concat, "D", Iac_Status, HttpContext.Current.Session("UserCode"), Mhcode)
        End Function

        ''' <summary>Sets the request's approval stage (GenAppr D or G); a MhCode must be the request's hospital.</summary>
        Public Function UpdateMasterDetails(ByVal srcslno As String, ByVal MhCode As String, ByVal GenAppr As String) As Object
            Return _db.Execute("UPDATE strmedmast SET src_apprstage = @stage WHERE src_slno = @slno AND (@mhcode = '' OR src_mhcode = @mhcode)",
                "stage", GenAppr, "slno", srcslno, "mhcode", If(MhCode, "")) = 1
        End Function

        ''' <summary>Sets a line's status and quantity for the stage GenAppr names.</summary>
        Public Function UpdateApproveDetails(ByVal strstatus As String, ByVal Qty As String, ByVal SrcSlno As String,
                                             ByVal Itcode As String, ByVal MHCode As String, ByVal GenAppr As String) As Boolean
            Return _db.Execute("UPDATE strmeddetl SET src_" & StageColumn(GenAppr) & "status = @status, src_" & StageColumn(GenAppr) & "qty = @qty" &
                " WHERE src_slno = @slno AND it_code = @it", "status", strstatus, "qty", CDec(Qty), "slno", SrcSlno, "it", Itcode) = 1
        End Function

        ''' <summary>Marks the department's authorisation record as taken up by the general approval.</summary>
        Public Function UpdateIndentAuthMasterGenAppr(ByVal AppScrslno As String, ByVal MultiHos As String, ByVal MhCode As String) As Boolean
            Return _db.Execute("UPDATE indentauth SET iac_genappr = 'Y' WHERE src_slno = @slno AND iac_type = 'D'", "slno", AppScrslno) = 1
        End Function

        ''' <summary>Marks a line as passed by the general approval.</summary>
        Public Function updateStrmeddetlGenAppr(ByVal SrcSlno As String, ByVal ItCode As String, ByVal MultiHos As String, ByVal mhcode As String) As Boolean
            Return _db.Execute("UPDATE strmeddetl SET src_genappr = 'Y' WHERE src_slno = @slno AND it_code = @it", "slno", SrcSlno, "it", ItCode) = 1
        End Function

        ''' <summary>Completes the general authorisation record of the request, for the approving hospital.</summary>
        Public Function UpdateIndentAuthGeneralAppr(ByVal SrcSlno As String, ByVal MultiHos As String, ByVal mhcode As String) As Boolean
            Return _db.Execute("UPDATE indentauth SET iac_status = 'Y', mh_code = @mhcode WHERE src_slno = @slno AND iac_type = 'G'",
                "mhcode", mhcode, "slno", SrcSlno) = 1
        End Function

        ''' <summary>Takes the request back to no department approval.</summary>
        Public Function DeleteDeptArrovalDetails(ByVal SrcSlno As String, ByVal MultiHos As String, ByVal mhcode As String) As Boolean
            Dim Done As Boolean = False
            _db.BeginWork()
            Try
                _db.Execute("DELETE FROM indentauth WHERE src_slno = @slno AND iac_type = 'D'", "slno", SrcSlno)
                _db.Execute("UPDATE strmeddetl SET src_deptstatus = NULL, src_deptqty = NULL, src_deptuomqty = NULL, src_deptuomtype = NULL" &
                    " WHERE src_slno = @slno", "slno", SrcSlno)
                Done = _db.Execute("UPDATE strmedmast SET src_apprstage = 'N' WHERE src_slno = @slno", "slno", SrcSlno) = 1
            Finally
                _db.EndWork(Done)
            End Try
            Return Done
        End Function

        ''' <summary>The item's three latest live requests to the store or pharmacy OutletCode, newest first.</summary>
        Public Function GetLastThreeRequestDetails(ByVal ItCode As String, ByVal OutletCode As String) As DataTable
            Return _db.GetTable("SELECT m.sr_no, m.src_date, o.ouc_desc, d.srn_qty, CASE d.src_deptstatus WHEN 'Y' THEN 'Approved'" &
                " WHEN 'P' THEN 'Pending' WHEN 'R' THEN 'Rejected' ELSE '' END AS deptstatus FROM strmeddetl d" &
                " JOIN strmedmast m ON m.src_slno = d.src_slno LEFT JOIN outlet o ON o.ou_code = m.src_oucode" &
                " WHERE d.it_code = @it AND @outlet IN (m.st_code, m.src_phacode) AND m.src_cancel = 'N' ORDER BY m.src_date DESC LIMIT 3",
                "it", ItCode, "outlet", OutletCode)
        End Function

        Private Shared Function StageColumn(ByVal Stage As String) As String
            Return If(Stage = "G", "gen", "dept")
        End Function
    End Class

End Namespace
