Namespace Cylaza.Sysatro.CAS.Core

    Public Class PharmacyStoreBLL
        ''' <summary>The signed-in hospital's quantity and inventory decimals.</summary>
        Public Function GetInventorySettingsForHospital() As DataTable
            ' Uses a fresh Database, so it never joins another caller's BeginWork; the hospital is
            ' read from the session key HoCode, not passed in.
            Return New Database().GetTable("SELECT hon_decimal, hon_inventorydecimal FROM hospital WHERE mh_code = @mhcode",
                "mhcode", HttpContext.Current.Session("HoCode"))
        End Function
    End Class

End Namespace
