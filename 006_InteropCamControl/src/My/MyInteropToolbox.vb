' Exposes one shared InteropToolbox instance through the My namespace, created with the module and
' handed out by a read-only property.
Imports System.Reflection
Imports System.ComponentModel

Imports System.Security.Permissions

Namespace My
''' <summary>
''' HideModuleName lets callers write My.InteropToolbox without naming the module.
''' </summary>
<Microsoft.VisualBasic.HideModuleName()> _
Friend Module MyInteropToolbox

    Private _toolbox As New Microsoft.InteropFormTools.InteropToolbox()
    Public ReadOnly Property InteropToolbox() As Microsoft.InteropFormTools.InteropToolbox
        Get
            Return _toolbox
        End Get
    End Property

End Module

End Namespace
