' Holds the designer side of a settings form: the Dispose override that releases the components
' container, the controls for cloud credentials, Active Directory authentication and a secondary
' archive folder, and the private state the form keeps for as long as it is open. The constructor
' only builds the designer controls, so the form's other members start from these field defaults.
Imports System.Threading
Imports System.ServiceModel

Imports Vis = Infragistics.Win.DefaultableBoolean

Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Cloud.SoapApi5
Imports UIGeneral = Link.Common.UI.General

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDefinitions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form still releases its own resources even if disposing
        ' the component container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing is True). The Nothing
            ' check covers a form whose designer never created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCloudPadw As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblCloudUserName As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlCloudUsageStats As System.Windows.Forms.Panel
    Friend WithEvents tmrUIBehaviour As System.Windows.Forms.Timer
    Friend WithEvents errCloud As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtCloudCorporateCode As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblCloudCorporateCode As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkUseActiveDirectoryAuthentication As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents btnActiveDirectory_UserMapping As System.Windows.Forms.Button
    Friend WithEvents txtEBookArchieveSecondaryFolder As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblEBookArchieveSecondaryFolder As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblFootNote2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblShowPassword As System.Windows.Forms.Label

    ''' <summary> Xml node dosyası için
    ''' </summary>
    Private _xmlDoc As New Xml.XmlDocument
    Private _rootPath As New Dictionary(Of Integer, String)
    Private _k1 As New Dictionary(Of Integer, String)
    Private _k2 As New Dictionary(Of Integer, String)
    Private _k3 As New Dictionary(Of Integer, String)
    Private _k4 As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' The literal 0 becomes whichever DefterType member has the value zero, so that member is the
    ''' starting type.
    ''' </summary>
    Private _defTip As Defter.DefterType = 0
    Private _eDefterService As Link.Genel.eDefter.UI.eBookService.DefterSoapClient = Nothing
    Private _kirilimChanged As Boolean = False
    Private _nonNumberEntered As Boolean
    Private _formShown As Boolean = False
    Private _isFormClosingOnRuntime As Boolean = False
    Private strCloudType_OnDiscard As Integer = -1

    Private strCloudCorporateCode_OnDiscard As String = "|"
    Private strCloudUserName_OnDiscard As String = "|"
    Private strCloudPadw_OnDiscard As String = "|"

    ''' <summary>
    ''' Both test messages start empty, so an empty value means no cloud test result has been
    ''' recorded yet.
    ''' </summary>
    Private msgSuccessTestCloud As String = String.Empty
    Private msgErrorTestCloud As String = String.Empty
    Private _waitingForm As frmWaitingWithButton

    Private _stats As Cloud.QuotaUsageStats = Nothing
    Private _cloudTestSuccessfull As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so every WithEvents control field above exists before any
    ''' other member uses it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
