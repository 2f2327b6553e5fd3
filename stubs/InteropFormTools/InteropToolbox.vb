' Stand-in for Microsoft.InteropFormTools.InteropToolbox of the Interop Forms runtime, which no
' registry serves. 006_InteropCamControl only creates one toolbox per assembly (My.InteropToolbox)
' and calls none of its members, so the stand-in is that object and nothing more.

''' <summary>The toolbox object that My.InteropToolbox hands out.</summary>
Public Class InteropToolbox
End Class
