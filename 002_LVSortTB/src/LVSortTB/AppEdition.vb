' Groups three fixed edition label strings as constants that callers read without creating an
' instance.
Imports System

Namespace LVSortTB
Public Structure AppEdition
    Private dummy As String

    Public Const LightEdition As String = "Light Edition"
    Public Const StandardEdition As String = "Standard Edition"
    Public Const ProfessionalEdition As String = "Professional Edition"
End Structure
End Namespace
