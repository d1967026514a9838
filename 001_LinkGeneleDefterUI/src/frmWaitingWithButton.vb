' Shows a waiting dialog with a message and a cancel button. Clicking the button sets
' CancelProcess to true and disables the button, so the caller can read that property to stop its
' work. The message comes from a constructor or from WaitingMessage, and the load handler shows it
' when it is not blank.
#Region "Imports"

Imports SpinProgress
Imports Link.Common.Metabase.MetaBase

#End Region

Public Class frmWaitingWithButton

#Region "Veriables"

    Private m_WaitingType As WaitingType
    Public msg As String
    ''' <summary>
    ''' If this is already true when the form loads, the cancel button is hidden.
    ''' </summary>
    Private _cancelProcess As Boolean = False

#End Region

#Region "Public"

    Public Property WaitingMessage() As String
        Get
            Return msg
        End Get
        Set(ByVal value As String)
            msg = value
            Me.lblMesaj.Text = msg
        End Set
    End Property
    Public Property CancelProcess() As Boolean
        Get
            Return _cancelProcess
        End Get
        Set(ByVal value As Boolean)
            _cancelProcess = value
        End Set
    End Property

#End Region

#Region "Construct"

    Public Sub New(Optional ByVal message As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        msg = message

    End Sub

    Public Sub New(ByVal wType As WaitingType, Optional ByVal message As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_WaitingType = wType
        msg = message

    End Sub

#End Region

#Region "Private"

    Private Sub frmWaiting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Trim throws if msg is Nothing, so WaitingMessage must be given a string; the
        ' constructors default it to an empty string.
        If Not msg.Trim() = "" Then
            Me.lblMesaj.Text = msg
        Else
            Select Case m_WaitingType
                Case WaitingType.Custom
                Case WaitingType.Standard
            End Select
        End If

        If _cancelProcess Then
            btnCancel.Visible = False
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Only raises the flag; the running work must read CancelProcess itself, and disabling the
        ' button stops repeat clicks.
        _cancelProcess = True
        btnCancel.Enabled = False
    End Sub

#End Region

End Class
