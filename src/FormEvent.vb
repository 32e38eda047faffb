' Declares a Windows Forms window's controls and its own state fields, and handles its
' construction and disposal. Controls are held in Friend WithEvents fields, so any Handles clause
' bound to them follows whichever instance the field currently holds. Alongside the controls sit a
' CNetEntry instance, created together with the form, and several integer fields that persist for
' the life of the form. The constructor's only explicit work is calling InitializeComponent, and
' Dispose releases the components container before handing off to the base form's cleanup.
Imports System.Data.SQLite
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormEvent
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, reassigning one detaches Handles-based handlers from
    ''' the old object and attaches them to the new one; the four PrintDocument fields behave the
    ''' same way as the visible controls.
    ''' </summary>
    Friend WithEvents PrintDocumentDriver As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocumentQFGrouping As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocumentFinalGrouping As System.Drawing.Printing.PrintDocument
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCPGrouping As System.Windows.Forms.Button
    Friend WithEvents ButtonCPPrint As System.Windows.Forms.Button
    Friend WithEvents PrintDocumentCPGrouping As System.Drawing.Printing.PrintDocument
    Friend WithEvents TextBoxFinalRaceTime As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBoxQFDrivers As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCPDrivers As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFinalDrivers As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFinalDriversA As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxCPRaceType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFinalRaceType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxQFRaceType As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxNoQF As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoCP As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDriverDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonDriverEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonDriverAdd As System.Windows.Forms.Button
    Friend WithEvents DataGridViewCPDriver As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewQFDriver As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewFinalDriver As System.Windows.Forms.DataGridView
    Friend WithEvents TextBoxNoCPDriver As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNoQFDriver As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ButtonEventEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonEventAdd As System.Windows.Forms.Button
    Friend WithEvents LabelDriverNum As System.Windows.Forms.Label
    Friend WithEvents ButtonEventDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonHeatEditQF As System.Windows.Forms.Button
    Friend WithEvents ButtonHeatEditCP As System.Windows.Forms.Button
    Friend WithEvents ButtonHeatEditFinal As System.Windows.Forms.Button
    Friend WithEvents ButtonResultSend As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonResultDelete As System.Windows.Forms.Button
    Friend WithEvents GroupBoxEntry As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonEntryClose As System.Windows.Forms.Button
    Friend WithEvents ButtonEntryOpen As System.Windows.Forms.Button
    Friend WithEvents ButtonEntryDownLoad As System.Windows.Forms.Button
    Friend WithEvents ButtonCPReGrouping As System.Windows.Forms.Button
    Friend WithEvents ButtonQFReGrouping As System.Windows.Forms.Button

    ''' <summary>
    ''' Field initializers run during construction, before the body of New calls
    ''' InitializeComponent, so NetEntry already exists by the time the controls are being set up.
    ''' </summary>
    Private NetEntry As New CNetEntry
    Private DriverListLineNo As Integer         'DataGridViewの行数
    Private DriverListColNo As Integer          'DataGridViewの列数
    ''' <summary>
    ''' Being fields rather than locals, DriverListI, DriverListJ, DriverListK and DriverListRaceNum
    ''' start at zero and keep their values between method calls on the same form instance.
    ''' </summary>
    Private DriverListI As Integer
    Private DriverListJ As Integer
    Private DriverListK As Integer
    Private DriverListRaceNum As Integer

    ''' <summary>
    ''' Apart from the field initializers above, which run first, nothing else is set up here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form's Dispose still runs even if disposing the
        ' components container throws.
        Try
            ' A False value for disposing means the call comes from finalization, so managed
            ' objects such as the container are left untouched in that case.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
