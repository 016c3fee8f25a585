' Declares the controls of a Windows Forms window and the private fields its members share between
' calls. The controls include picture boxes, track bars, check boxes, filter options with
' frequency and order inputs, header text fields, a progress bar and a status strip. The fields
' include Graphics objects, paired Object arrays and integer counters. The constructor must build
' the controls before anything uses them, and Dispose releases the component container when the
' form is disposed.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that any method with a Handles clause for this field is wired up
    ''' whenever the field is assigned; every control field below is declared the same way.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PBAnalyze As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ZoomBox As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ScaleBox As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents txtOperator As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents PBGraphs As System.Windows.Forms.PictureBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripStatusLabel5 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grpFiltering As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Friend WithEvents cboOrder As System.Windows.Forms.ComboBox
    Friend WithEvents chkAdvanced As System.Windows.Forms.CheckBox
    Friend WithEvents txtFRQ2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFRQ1 As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents rdoHigh As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLow As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBand As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFrench As System.Windows.Forms.RadioButton
    Friend WithEvents lblFRQ2 As System.Windows.Forms.Label
    Friend WithEvents lblFRQ1 As System.Windows.Forms.Label
    Friend WithEvents btnFiltOK As System.Windows.Forms.Button
    Friend WithEvents btnFiltCancel As System.Windows.Forms.Button
    Friend WithEvents rdoAWayt As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents txtDistBL As System.Windows.Forms.TextBox
    Friend WithEvents txtMCharge As System.Windows.Forms.TextBox
    Friend WithEvents btnAddHeader As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTipA As System.Windows.Forms.ToolTip
    Friend WithEvents chkBandStop As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents chkAirOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveHeaderEvent As System.Windows.Forms.Button

    Private Configure_SG2 As Form3
    Private StartX As Single
    Private LastX As Single
    Private P As Graphics
    Private PG As Graphics
    Private StatusLiner As Boolean
    Private ZoomStarted As Boolean
    Private RefreshEvents As Boolean
    Private SWP As Decimal
    Private SHP As Decimal
    Private GSH As Decimal
    Private GSW As Decimal
    Private SEH As Decimal
    Private PrevX As Decimal
    Private PrevY As Decimal
    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so (5, 2) gives 6 rows by 3 columns, 18 Object
    ''' slots in all; ZOOMArrayData has the same shape.
    ''' </summary>
    Private ZOOMArray(5, 2) As Object
    Private ZOOMArrayData(5, 2) As Object
    Private ZStore As Int32
    Private ZCounter As Int32
    Private ZAP As Int32
    Private NSH As Int32
    Private NASH As Int32
    Private Chan2Show As Int32
    Private P1Swap As Boolean
    Private P2Swap As Boolean
    Private StatusBar As Boolean
    ''' <summary>
    ''' Shared, so every instance of the form sees one value, and it can be read or set without a
    ''' reference to any instance.
    ''' </summary>
    Public Shared CancelHeader As Boolean
    ''' <summary>
    ''' Also WithEvents, so events raised by this object reach Handles methods on the form once the
    ''' field holds an instance; while it is Nothing, no handler is attached.
    ''' </summary>
    Friend WithEvents FFTX1 As MathLibX.FFTX

    ''' <summary>
    ''' Every control field stays Nothing until InitializeComponent runs, so any code in this
    ''' constructor that touches controls must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if releasing the components throws, so
        ' the form's own resources are still freed.
        Try
            ' Components are released only when disposing is True, meaning Dispose was called
            ' explicitly rather than from finalization. The Nothing check covers a form whose
            ' container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the base form apply the same rule to its own managed
            ' and unmanaged resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
