Imports Microsoft.Win32
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports nsAlienRFID2.clsReader

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainReader
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even when disposing the component list throws, so
        ' the form's own handle is still released.
        Try
            ' Components are disposed only on an explicit Dispose, not from the finalizer, and the
            ' container can be Nothing when no designer components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Variables"

    ''' <summary>
    ''' Separate from m_blnExit1 below; the two flags are easy to confuse.
    ''' </summary>
    Private m_blnExit_1 As Boolean
    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Private m_strRFiDData As String = ""
    Private m_blnHealthCheck As Boolean
    Private m_blnNewBatch As Boolean
    Private m_intBatchPollingTimer As Integer

    ''' <summary>
    ''' Fields ending in 1 belong to the first reader and those ending in 2 to the second; keep the
    ''' two groups in step.
    ''' </summary>
    Private m_strIpAddress1 As String
    Private m_strReaderNumber1 As String
    Private m_strReaderName1 As String
    Private m_strBatchNumber1 As String
    Private m_blnExit1 As Boolean = False
    Private m_blnExitRF1 As Boolean

    Private m_strIpAddress2 As String
    Private m_strReaderNumber2 As String
    Private m_strReaderName2 As String
    Private m_strBatchNumber2 As String
    Private m_blnExit2 As Boolean = False
    Private m_blnExitRF2 As Boolean

    Private m_strPortEntryIP As String
    Private m_intPortEntry As Integer
    Private m_strPortExitIP As String
    Private m_intPortExit As Integer
    Private m_strDirection As String

    Private m_blnExitPhoto As Boolean = False
    Private m_blnExitPE As Boolean

    Private m_blnExitWebService As Boolean = False
    Private blnARGTSync_Exit As Boolean = False

    ''' <summary>
    ''' Set to local time when the form is created, and again by bgImport_DoWork for each import.
    ''' </summary>
    Private dtImportDateTime As Date = Now

    Private m_strLabelFormat As String
    ''' <summary>
    ''' Created in the declaration, so this timer and bgImport exist before InitializeComponent
    ''' runs.
    ''' </summary>
    Private WithEvents m_tmrARGTSync As New System.Windows.Forms.Timer
    Private m_intSyncARGTTimer As Integer

    ''' <summary>
    ''' Not declared WithEvents, so a Handles clause cannot bind to this watcher; its events have to
    ''' be wired with AddHandler.
    ''' </summary>
    Private TagImportPath_Monitor As System.IO.FileSystemWatcher
    ''' <summary>
    ''' This initializer runs once, when the form is constructed and before InitializeComponent; a
    ''' later change to the TagImportPath1 setting is not seen by this instance.
    ''' </summary>
    Private strTagImportPath As String = clsAppConfigSettings.ReadSetting("TagImportPath1")
    Private m_strSource As String

    Private WithEvents bgImport As New System.ComponentModel.BackgroundWorker

#End Region

End Class
