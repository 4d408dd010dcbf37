' Three module-level string lists for language data, each empty until code adds to it.
Option Strict Off
Option Explicit On

Imports PortalPlus.Mod_Declarations
Partial Module Mod_Declarations

    Public tab_Langue As New List(Of String)
    '
    Public tab_LangueNDC As New List(Of String)
    '
    Public tab_LangueHelp As New List(Of String)
    '
End Module
