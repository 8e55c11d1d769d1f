Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>Hospital settings; the approval page calls none of its members.</summary>
    Public Class SettingsBLL
    End Class

End Namespace
