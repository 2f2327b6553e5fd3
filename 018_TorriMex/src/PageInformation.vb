''' <summary>
''' Holds one page's identifier, source, created and modified text and rotation, with equality based
''' only on the identifier.
''' </summary>
Public Class PageInformation
    Implements IEquatable(Of PageInformation)

    ''' <summary>
    ''' Two instances are equal when their identifiers match, even if their source, dates or
    ''' rotation differ.
    ''' </summary>
    Public Overloads Function Equals(other As PageInformation) As Boolean Implements IEquatable(Of PageInformation).Equals
        If strPageIdentifier = other.strPageIdentifier Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Property strPageIdentifier As String = ""
    Public Property strSource As String = ""
    Public Property strCreated As String = ""
    Public Property strModified As String = ""
    Public Property iRotation As Integer = 0

End Class
