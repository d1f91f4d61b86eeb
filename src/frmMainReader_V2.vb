Imports System.Collections.Generic
Imports System.Windows.Forms
Imports nsAlienRFID2
Imports System.IO
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainReader_V2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FileNameForVehicleLabelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VehicleTagToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Dim m_blnExit_1 As Boolean
    ''' <summary>
    ''' This starts as an empty string, so it is never Nothing before its first assignment.
    ''' </summary>
    Dim m_strRFiDData As String = ""
    Dim m_blnHealthCheck As Boolean
    Dim m_blnNewBatch As Boolean
    Dim m_intBatchPollingTimer As Integer
    Dim m_strBatchNumber As String
    Dim m_strIpAddress1 As String
    Dim m_strReaderNumber1 As String
    Dim m_strReaderName1 As String
    ''' <summary>
    ''' Boolean already defaults to False. The flags declared without an initializer also start
    ''' False.
    ''' </summary>
    Dim m_blnExit1 As Boolean = False
    Dim m_blnExitRF1 As Boolean
    Dim m_strIpAddress2 As String
    Dim m_strReaderNumber2 As String
    Dim m_strReaderName2 As String
    Dim m_blnExit2 As Boolean = False
    Dim m_blnExitRF2 As Boolean

    Dim m_strPortEntryIP As String
    ''' <summary>
    ''' Both ports start at 0 until they are assigned.
    ''' </summary>
    Dim m_intPortEntry As Integer

    Dim m_strPortExitIP As String
    Dim m_intPortExit As Integer

    Dim m_strDirection As String
    Dim m_blnExitPhoto As Boolean = False
    Dim m_blnExitPE As Boolean
    Dim m_blnExitWebService As Boolean = False
    Dim blnARGTSync_Exit As Boolean = False
    ''' <summary>
    ''' This holds the time the form was constructed until it is reassigned.
    ''' </summary>
    Dim dtImportDateTime As Date = Now


    Dim m_strLabelFormat As String
    ''' <summary>
    ''' This timer is created at construction. bg_ARGTSync, bg_WebService and the two reader workers
    ''' are declared without New, so they stay Nothing until assigned.
    ''' </summary>
    Private WithEvents m_tmrARGTSync As New System.Windows.Forms.Timer

    Dim m_intSyncARGTTimer As Integer
    Dim TagImportPath_Monitor As IO.FileSystemWatcher
    ''' <summary>
    ''' This reads the "TagImportPath1" setting once, as a field initializer, when the form is
    ''' constructed, and nothing reads it after that: bgImport_DoWork reads the setting itself.
    ''' </summary>
    Dim strTagImportPath As String = clsAppConfigSettings.ReadSetting("TagImportPath1")
    Private m_strSource As String
    Private WithEvents bgImport As New BackgroundWorker

    ''' <summary>
    ''' VB runs the field initializers above before this body. That includes the config read, the
    ''' New timer and bgImport, so they all exist before any control is created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' components is Nothing when the designer put nothing in it. When disposing is False
            ' (the finalizer path), managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
