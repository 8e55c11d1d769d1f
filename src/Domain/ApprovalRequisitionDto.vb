Namespace Cylaza.Sysatro.CAS.Domain

    ''' <summary>
    ''' An approval of a requisition at one stage: SrcAprType "D" (department) or "G" (general).
    ''' </summary>
    Public Class ApprovalRequisitionDto
        Public Property SrcSlno As String
        Public Property SrcAprType As String
        Public Property SrcMhCode As String
        Public Property Remarks As String
        Public Property ApprovalRequisition As New List(Of ApprovalRequisitionItem)
    End Class

    ''' <summary>
    ''' One item line of the approval: SrcStatus Y (approved), P (pending) or R (rejected).
    ''' </summary>
    Public Class ApprovalRequisitionItem
        Public Property SrcSlno As String
        Public Property SrcItemCode As String
        Public Property SrcStatus As String
        Public Property SrnQty As Decimal
        Public Property SRN_UOMQTY As Decimal
        Public Property SRC_UOMTYPE As String
    End Class

End Namespace
