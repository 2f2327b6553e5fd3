' Holds one requested read: a barcode type string and an optional rectangle given as left, top,
' right and bottom edges. Every constructor chains to the five-argument one, so an option made
' without a region has all four edges at zero. GetRegion and SetRegion copy the four edges out and
' in and always return 0.
Imports DTK.BarReader

Public Class BarcodeReadOption

    Private m_strBarcodeType As String

    Private m_rBarcodeRegion_left As Integer

    Private m_rBarcodeRegion_top As Integer

    Private m_rBarcodeRegion_right As Integer

    Private m_rBarcodeRegion_bottom As Integer


    Public Sub New()
        Me.New("", 0, 0, 0, 0)
    End Sub

    Public Sub New(ByVal strBarcodeType As String)
        Me.New(strBarcodeType, 0, 0, 0, 0)
    End Sub


    Public Sub New(ByVal strBarcodeType As String, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer)
        m_strBarcodeType = strBarcodeType
        m_rBarcodeRegion_left = iLeft
        m_rBarcodeRegion_top = iTop
        m_rBarcodeRegion_right = iRight
        m_rBarcodeRegion_bottom = iBottom
    End Sub

    Public Property BarcodeType() As String
        Get
            Return m_strBarcodeType
        End Get
        Set(value As String)
            m_strBarcodeType = value
        End Set
    End Property


    Public Function GetRegion(ByRef iLeft As Integer, ByRef iTop As Integer, ByRef iRight As Integer, ByRef iBottom As Integer) As Integer
        Dim iResult As Integer = -1
        iLeft = m_rBarcodeRegion_left
        iTop = m_rBarcodeRegion_top
        iRight = m_rBarcodeRegion_right
        iBottom = m_rBarcodeRegion_bottom
        iResult = 0
        Return iResult
    End Function

    Public Function SetRegion(ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer) As Integer
        Dim iResult As Integer = -1
        m_rBarcodeRegion_left = iLeft
        m_rBarcodeRegion_top = iTop
        m_rBarcodeRegion_right = iRight
        m_rBarcodeRegion_bottom = iBottom
        iResult = 0
        Return iResult
    End Function

    ''' <summary>
    ''' True only when right minus left and bottom minus top are both positive. For left 10, top 5,
    ''' right 50, bottom 20 the differences are 40 and 15, giving True. For all zeros, or for left
    ''' 10 and right 10, it gives False, so zero means no region.
    ''' </summary>
    Public Function IsRegionSet() As Boolean
        Dim bResult As Boolean = False
        If (m_rBarcodeRegion_right - m_rBarcodeRegion_left > 0 And m_rBarcodeRegion_bottom - m_rBarcodeRegion_top > 0) Then
            bResult = True
        End If
        Return bResult
    End Function
End Class
