Imports log4net
Imports SceyeSphereToolboxNET

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles-clause handlers for this control are attached only while the field holds a control,
    ''' and follow it when reassigned.
    ''' </summary>
    Private WithEvents m_ctrlSceyeLicense As ctrlSceyeLicense

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Init members
        m_bOK = False
        ' Created here so m_NewOptions is not Nothing right after construction.
        m_NewOptions = New clsOptions

        m_bInitCompleted = False

        ' Left as Nothing here, so no licence-control events arrive until a control is assigned.
        m_ctrlSceyeLicense = Nothing
    End Sub

#Region "Events"

#End Region

End Class
