''' <summary>
''' Holds one serial-number string and five integer values in private fields, each behind a property
''' whose getter and setter only read and write that field, with no range or null checking. The
''' constructor runs Init, so a new instance starts with an empty serial number and every integer at
''' 0. Clone returns a separate instance holding the same six values, so a caller can change the
''' copy without altering the original.
''' </summary>
Public Class clsSceyeDataObject
    Private m_strSerialNumber As String
    Private m_iSixthGeneration As Integer
    Private m_iFlashSupport As Integer
    Private m_iExternalPowerStatus As Integer
    Private m_iConnectionState As Integer
    Private m_iAmbientOption As Integer
    Public Property AmbientOption() As Integer
        Set(ByVal value As Integer)
            m_iAmbientOption = value
        End Set
        Get
            Return m_iAmbientOption
        End Get
    End Property

    Public Property SerialNumber() As String
        Set(ByVal value As String)
            m_strSerialNumber = value
        End Set
        Get
            Return m_strSerialNumber
        End Get
    End Property
    Public Property SixthGeneration() As Integer
        Set(ByVal value As Integer)
            m_iSixthGeneration = value
        End Set
        Get
            Return m_iSixthGeneration
        End Get
    End Property

    Public Property FlashSupport() As Integer
        Set(ByVal value As Integer)
            m_iFlashSupport = value
        End Set
        Get
            Return m_iFlashSupport
        End Get
    End Property
    Public Property ExternalPowerStatus() As Integer
        Set(ByVal value As Integer)
            m_iExternalPowerStatus = value
        End Set
        Get
            Return m_iExternalPowerStatus
        End Get
    End Property
    Public Property ConnectionState() As Integer
        Set(ByVal value As Integer)
            m_iConnectionState = value
        End Set
        Get
            Return m_iConnectionState
        End Get
    End Property
    Public Sub New()
        Init()
    End Sub
    ''' <summary>
    ''' Uses an empty string rather than Nothing for the serial number, so it can be read without a
    ''' null check until a caller assigns Nothing through the setter.
    ''' </summary>
    Private Sub Init()
        m_strSerialNumber = ""
        m_iSixthGeneration = 0
        m_iFlashSupport = 0
        m_iExternalPowerStatus = 0
        m_iConnectionState = 0
        m_iAmbientOption = 0
    End Sub
    ''' <summary>
    ''' Copies the six fields through the setters, overwriting the defaults that the new object's
    ''' constructor already set. A field added to the class must also be copied here, or the copy
    ''' keeps its Init default.
    ''' </summary>
    Public Function Clone() As clsSceyeDataObject
        Dim copy As New clsSceyeDataObject
        copy.SerialNumber = m_strSerialNumber
        copy.SixthGeneration = m_iSixthGeneration
        copy.FlashSupport = m_iFlashSupport
        copy.ExternalPowerStatus = m_iExternalPowerStatus
        copy.ConnectionState = m_iConnectionState
        copy.AmbientOption = m_iAmbientOption
        Return copy
    End Function
End Class
