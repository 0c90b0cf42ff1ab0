' Declares the controls and form-level string fields of a Windows Forms form, and supplies its
' constructor and disposal. The constructor runs InitializeComponent before anything else. Dispose
' releases the components container and then hands off to the base form.
Imports System.Security.Permissions
Imports Microsoft.Win32
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TranscriptiScan
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets event handlers attach to them through Handles
    ''' clauses. Assigning a new control to one of these fields moves those handlers to the new
    ''' control.
    ''' </summary>
    Friend WithEvents optQuick As System.Windows.Forms.RadioButton
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents optFull As System.Windows.Forms.RadioButton
    Friend WithEvents txtDir As System.Windows.Forms.TextBox
    Friend WithEvents optCustom As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents p1 As System.Windows.Forms.ProgressBar
    Friend WithEvents p2 As System.Windows.Forms.ProgressBar
    Friend WithEvents p3 As System.Windows.Forms.ProgressBar
    Friend WithEvents optC As System.Windows.Forms.RadioButton
    Friend WithEvents optH As System.Windows.Forms.RadioButton
    Friend WithEvents optM As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblLast As System.Windows.Forms.Label
    ''' <summary>
    ''' These are Windows Forms timers, so their Tick events are raised on the UI thread and can
    ''' update controls directly.
    ''' </summary>
    Friend WithEvents tmrReminder As System.Windows.Forms.Timer
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents chkAll2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents LstIgnore As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstCopy2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents tmrBG As System.Windows.Forms.Timer
    Friend WithEvents tmrHide As System.Windows.Forms.Timer
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents img1 As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Dim at class level makes these fields Private to the form. Each one holds Nothing until some
    ''' code assigns it.
    ''' </summary>
    Dim strReminder As String
    Dim strMII As String
    Dim strLastScan As String
    Dim fPath As String
    Dim fPathII As String
    Dim strFile As String

    Dim strS As String
    Dim strM As String
    Dim strH As String
    Dim strCancel As String
    Dim strBytes As String
    Dim strTime As String
    Dim strDay As String
    Dim strDOY As String
    Dim strDOW As String
    Dim strAOP As String
    Dim strTHETIME As String

    ''' <summary>
    ''' Designer code usually expects the controls to exist, so any setup added here belongs after
    ''' the InitializeComponent call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' container throws.
        Try
            ' The disposing flag is False during finalization, when other managed objects must not
            ' be touched. The components field stays Nothing if nothing was ever added to the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
