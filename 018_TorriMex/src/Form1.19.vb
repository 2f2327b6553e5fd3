' Sizes and centres the camera preview control inside its panel, and answers callback events from
' the favourites and multi-document components. ResizeCamControl first classifies the camera from
' its serial number into m_bA3Cam. It then picks the preview's aspect from that flag,
' m_iCamArmStatus and m_LastCamOrientation, shrinks an A3 preview that is too wide, and centres
' it. The handlers return text and a counter through ByRef arguments.
Imports TorriMex.comSharedClasses
Imports TorriMex.Telratro
Imports TorriMex.CommonTypes
Imports System.ComponentModel
Imports System.Security
Imports Cyotek.Windows.Forms
Imports log4net
Imports XmlRpcD
Imports SceyeSphereToolboxNET
Imports SceyeSphereToolboxNET.clsSphereToolBox
Imports AxXmlRpcServer
Imports SC_MVCAM1Lib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ResizeCamControl()
        Form1.gLog.Info("ResizeCamControl 1")
        Try
            ' The serial is padded to eight digits, and digits three and four mark an A3 camera:
            ' 1701234 becomes 01701234, giving 70. A serial of zero or less clears the flag, while
            ' an exception leaves the flag unchanged.
            If CamControl1.GetSerialNum > 0 Then
                Dim sID As String = CamControl1.GetSerialNum.ToString.PadLeft(8, "0"c)


            If sID.Substring(2, 2) = "70" Or sID.Substring(2, 2) = "71" Or sID.Substring(2, 2) = "72" Then
                m_bA3Cam = True

            Else
                m_bA3Cam = False
            End If
            Else
                m_bA3Cam = False
            End If
        Catch ex As Exception

        End Try


        CamControl1.Anchor = AnchorStyles.None
        ' Arm status 1 forces a 3:4 portrait box at full panel height whatever the camera or
        ' orientation, so a 600-high panel gives 450 wide.
        If m_iCamArmStatus = 1 Then
            CamControl1.Height = Panel_Cam.Height
            CamControl1.Width = CInt(CamControl1.Height * 0.75)
            Form1.gLog.Info("ResizeCamControl closed")
        ElseIf m_bA3Cam Then

            ' An A3 camera in normal orientation gets 4:3 landscape at full height, and any other
            ' orientation gets 3:4 portrait.
            If m_LastCamOrientation = CamOrientation.CamOrientationNormal Then
                CamControl1.Height = Panel_Cam.Height
                CamControl1.Width = CInt(CamControl1.Height * 1.3333333333333333)
                Form1.gLog.Info("ResizeCamControl 2")
            ElseIf m_LastCamOrientation = CamOrientation.CamOrientationLeft Or m_LastCamOrientation = CamOrientation.CamOrientationRight Then
                CamControl1.Height = Panel_Cam.Height
                CamControl1.Width = CInt(CamControl1.Height * 0.75)
                Form1.gLog.Info("ResizeCamControl 3")
            Else
                CamControl1.Height = Panel_Cam.Height
                CamControl1.Width = CInt(CamControl1.Height * 0.75)
                Form1.gLog.Info("ResizeCamControl 4")
            End If
        Else

            ' A non-A3 camera is portrait when normal and landscape only when turned left or
            ' right.
            If m_LastCamOrientation = CamOrientation.CamOrientationNormal Then
                CamControl1.Height = Panel_Cam.Height
                CamControl1.Width = CInt(CamControl1.Height * 0.75)
                Form1.gLog.Info("ResizeCamControl 5")
            ElseIf m_LastCamOrientation = CamOrientation.CamOrientationLeft Or m_LastCamOrientation = CamOrientation.CamOrientationRight Then
                CamControl1.Width = Panel_Cam.Width
                ' A turned non-A3 camera fits the panel width with a 4:3 landscape preview.
                ' A width of 800 gives a height of 600.
                CamControl1.Height = CInt(CamControl1.Width * 0.75)
                Form1.gLog.Info("ResizeCamControl 6")
            Else
                CamControl1.Height = Panel_Cam.Height
                CamControl1.Width = CInt(CamControl1.Height * 0.75)
                Form1.gLog.Info("ResizeCamControl 7")
            End If
        End If
        ' Only an A3 preview wider than the panel is shrunk, keeping its ratio. In a 600x500
        ' panel, 667x500 scales by about 0.9 to 600x450.
        If m_bA3Cam AndAlso CamControl1.Width > Panel_Cam.Width Then
            Dim fScale As Double = Convert.ToDouble(Panel_Cam.Width) / Convert.ToDouble(CamControl1.Width)
            CamControl1.Width  = CInt(CamControl1.Width * fScale)
            CamControl1.Height = CInt(CamControl1.Height * fScale)
        End If

        ' Centring uses half the leftover space. A control larger than the panel gets a negative
        ' offset, splitting the overflow across both sides.
        CamControl1.Left = CInt((Panel_Cam.Width - CamControl1.Width) / 2)
        CamControl1.Top = CInt((Panel_Cam.Height - CamControl1.Height) / 2)
        Form1.gLog.Info("ResizeCamControl 8: " & CamControl1.Width.ToString & "x" & CamControl1.Height.ToString)
    End Sub



#Region "Foto per Bild"
    Private Sub m_FavManager_QueryLng(ByVal strIdentifier As String, ByVal strDefaultString As String, ByRef aResult As String) Handles m_FavManager.QueryLng
        Try
            ' If the lookup throws, the caller's default text is returned instead.
            aResult = m_clsLanguage.GetText(strIdentifier, strDefaultString)
        Catch ex As Exception
            aResult = strDefaultString
        End Try
    End Sub

    Private Sub m_MultiDok_QueryPersistentCounterAndIncrement(ByVal strIdentifier As String, ByRef iCounter As Integer) Handles m_MultiDok.QueryPersistentCounterAndIncrement
        ' The favourites manager increments the counter stored for this identifier under the
        ' favourites path and returns it.
        iCounter = m_FavManager.IncrementPersistentCounter(GetFavPath, strIdentifier)
    End Sub
#End Region

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are released only on explicit disposal. The Finally block still
            ' disposes the base form if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.


End Class
