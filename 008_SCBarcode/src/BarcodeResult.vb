''' <summary>
''' Holds one decoded barcode: its type, its rectangle as left, top, right and bottom edges, its
''' decoded text and a second string for binary data. The parameterless constructor chains to the
''' full one with empty strings and zero edges. Region access goes through GetRegion and SetRegion,
''' which, unlike those of the read option, return no status code.
''' </summary>
Public Class BarcodeResult

    Private m_strBarcodeType As String

    Private m_rBarcodeRegion_left As Integer

    Private m_rBarcodeRegion_top As Integer

    Private m_rBarcodeRegion_right As Integer

    Private m_rBarcodeRegion_bottom As Integer

    Private m_strBarcodeText As String

    Private m_strBarcodeBinaryData As String

    Public Sub New()
        Me.New("", 0, 0, 0, 0, "", "")
    End Sub

    ''' <summary>
    ''' Turns raw bytes into Base64 text, a form that fits the string-typed BarcodeBinaryData and
    ''' can be written as plain XML text. The array is only read, despite being passed ByRef.
    ''' </summary>
    Public Shared Function ConvertToBase64(ByRef aArraysOfByte As Byte()) As String
        Return System.Convert.ToBase64String(aArraysOfByte)
    End Function

    ''' <summary>
    ''' Reverses ConvertToBase64. Text that is not valid Base64 makes the library call throw a
    ''' FormatException instead of returning an empty array.
    ''' </summary>
    Public Shared Function ConvertFromBase64(ByVal aBase64String As String) As Byte()
        Return System.Convert.FromBase64String(aBase64String)
    End Function

    Public Sub New(ByVal strBarcodeType As String, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer, ByVal strBarcodeText As String, ByVal strBarcodeBinaryData As String)
        m_strBarcodeType = strBarcodeType
        m_rBarcodeRegion_left = iLeft
        m_rBarcodeRegion_top = iTop
        m_rBarcodeRegion_right = iRight
        m_rBarcodeRegion_bottom = iBottom
        m_strBarcodeText = strBarcodeText
        m_strBarcodeBinaryData = strBarcodeBinaryData
    End Sub

    Public Property BarcodeBinaryData() As String
        Get
            Return m_strBarcodeBinaryData
        End Get
        Set(value As String)
            m_strBarcodeBinaryData = value
        End Set
    End Property


    Public Property BarcodeText() As String
        Get
            Return m_strBarcodeText
        End Get
        Set(value As String)
            m_strBarcodeText = value
        End Set
    End Property

    Public Property BarcodeType() As String
        Get
            Return m_strBarcodeType
        End Get
        Set(value As String)
            m_strBarcodeType = value
        End Set
    End Property

    Public Sub GetRegion(ByRef iLeft As Integer, ByRef iTop As Integer, ByRef iRight As Integer, ByRef iBottom As Integer)
        iLeft = m_rBarcodeRegion_left
        iTop = m_rBarcodeRegion_top
        iRight = m_rBarcodeRegion_right
        iBottom = m_rBarcodeRegion_bottom
    End Sub

    Public Sub SetRegion(ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer)
        m_rBarcodeRegion_left = iLeft
        m_rBarcodeRegion_top = iTop
        m_rBarcodeRegion_right = iRight
        m_rBarcodeRegion_bottom = iBottom
    End Sub
End Class
