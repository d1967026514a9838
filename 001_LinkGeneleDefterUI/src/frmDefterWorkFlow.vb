' Declares the controls and private state of a Windows Forms window with buttons for validating,
' creating and signing a book, creating, uploading and downloading a berat, archiving, and
' approving. A BackgroundWorker, a spin indicator, a status label and an error panel sit alongside
' them. Fields hold a SOAP client, the period as year, month and combo item, a PIN delegate and
' the last step. Dispose releases the component container before the base form.
Imports System.ServiceModel
Imports Link.Common.UI.GeneralControls
Imports Link.Common.UI.GeneralControls.FileAttachment
Imports Infragistics.Win.UltraWinGrid
Imports Link.Genel.eDefter.Utils.Defter
Imports Ionic.Zip
Imports System.Web.UI
Imports Link.Common.Metabase

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even when disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone. components stays Nothing if no designer component needed it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the class attach to these controls through Handles
    ''' clauses. Reassigning one of these fields moves its handlers to the new control.
    ''' </summary>
    Friend WithEvents toolStripSirketSec As System.Windows.Forms.ToolStrip

    Friend WithEvents toolCancel As System.Windows.Forms.ToolStripButton

    Friend WithEvents lblJournalPeriodHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblJournalPeriod As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnApprove As System.Windows.Forms.Button
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents lblTitleHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnValidate As Button
    Friend WithEvents grpEntityInfo As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents grpDefterWorkFlow As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents btnCreateBook As Button
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents btnSignBook As Button
    Friend WithEvents imgTinyWorkFlow As PictureBox
    Friend WithEvents btnCreateBerat As Button
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents btnArchieve As Button
    Friend WithEvents btnDownloadBerat As Button
    Friend WithEvents btnUploadBerat As Button
    Friend WithEvents lblFlowStatus As Label
    Friend WithEvents spFlowStatus As SpinProgress.SpinProgress
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkUseTimeStampBerat As CheckBox
    Friend WithEvents toolPauseResume As ToolStripButton
    Friend WithEvents cboDonem As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents chkUseTimeStampDefter As CheckBox

    Private _eDefterService As eBookService.DefterSoapClient

    Private _periodYear As Integer
    Private _periodMonth As Integer

    ''' <summary>
    ''' This keeps the ValueListItem itself, which is the item type of Infragistics value lists such
    ''' as cboDonem's, apart from the year and month integers.
    ''' </summary>
    Private _selectedPeriod As Infragistics.Win.ValueListItem
    Private _smartCardPinProc As SmartCardPinDelegate

    Private _lastActivityStep As DefterSteps

#If False Then ' second copy, out of the build: the member is built once from the other part of the class
    ''' <summary>
    ''' The False condition keeps this declaration out of the build, so edits here change nothing.
    ''' </summary>
    Private _RunSilent As Boolean

#End If
End Class
