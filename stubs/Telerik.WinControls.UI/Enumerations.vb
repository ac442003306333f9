' Stand-in for the Telerik WinForms control library, written for this program, on System.Windows.Forms.
' The two enumerations the form names outside Telerik.WinControls.UI.
Namespace Telerik.WinControls
    Public Enum ElementVisibility
        Visible
        Hidden
    End Enum
End Namespace

Namespace Telerik.WinControls.Enumerations
    Public Enum ToggleState
        Off
        [On]
    End Enum
End Namespace
