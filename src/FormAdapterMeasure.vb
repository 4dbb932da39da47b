' Declares the state of one part of a Windows CE measurement form: its controls, a reading timer,
' the latest adapter and cold-junction readings as text and as numbers, the state of the PA-HIRES
' adapter measurement, and the menu pages and button lists used when the form is built
' dynamically. The only behaviour here is Dispose, which releases the components container when
' the form is disposed explicitly. With Option Strict On and Option Infer Off, code in this file
' must write every narrowing conversion explicitly and give every local a declared type.
Option Explicit On
Option Strict On
Option Infer Off
#Region "IMPORTS"
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel

Imports Microsoft.VisualBasic

Imports Calibrator.Utility
Imports Calibrator.Constants
Imports Calibrator.PostError

Imports System.Math
Imports Microsoft.WindowsCE.Forms
#End Region

Partial Public Class FormAdapterMeasure
	Inherits Form


    'Member Variables
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared WithEvents so that Handles clauses can attach to its Tick event; nothing in this
    ''' file starts or stops it.
    ''' </summary>
    Friend WithEvents ReadingTimer As System.Windows.Forms.Timer
    Friend WithEvents PanelStatus As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LabelStatusHeader As System.Windows.Forms.Label
    Friend WithEvents panel_op_res As System.Windows.Forms.Panel
    Friend WithEvents label_v_load_off As System.Windows.Forms.Label
    Friend WithEvents label_v_load_on As System.Windows.Forms.Label
    Friend WithEvents label_v_load_on_title As System.Windows.Forms.Label
    Friend WithEvents label_v_load_off_title As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents labelIcon1 As System.Windows.Forms.Label
    Friend WithEvents panelAux As System.Windows.Forms.Panel
    Friend WithEvents PanelKeyInput As System.Windows.Forms.Panel
    Friend WithEvents PanelMCJ As System.Windows.Forms.Panel
    Friend WithEvents LabelCJUnits As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LabelMCJHeader As System.Windows.Forms.Label
    Friend WithEvents LabelAValue As System.Windows.Forms.Label
    Friend WithEvents PanelVoltage As System.Windows.Forms.Panel
    Friend WithEvents PanelLoad As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents label_psu_I_marker As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents label_op_ohms As System.Windows.Forms.Label
    Friend WithEvents label_op_ohms_title As System.Windows.Forms.Label
    Friend WithEvents label_v_drop As System.Windows.Forms.Label
    Friend WithEvents label_v_drop_title As System.Windows.Forms.Label
    Friend WithEvents panel_min As System.Windows.Forms.Panel
    Friend WithEvents label_min As System.Windows.Forms.Label
    Friend WithEvents label_min_header As System.Windows.Forms.Label
    Friend WithEvents label_test_data As System.Windows.Forms.Label
    Friend WithEvents label_hv As System.Windows.Forms.Label
    Friend WithEvents label_max As System.Windows.Forms.Label
    Friend WithEvents label_max_header As System.Windows.Forms.Label
    Friend WithEvents panel_max As System.Windows.Forms.Panel
    Friend WithEvents PanelMem As System.Windows.Forms.Panel
    Friend WithEvents LabelMemInfo1 As System.Windows.Forms.Label
    Friend WithEvents labelmemheader As System.Windows.Forms.Label

    Private calibrator As Calibrator
    Private serialInput As SerialInput
    Private controlWithFocus As Control

    'Arrays to hold the Buttons on Main and Volt menus, to aid in menu creation/ removal.

    'Store Range Names     
    Private adapterRangeName() As String

    'Storage to hold readings
    Private adapterReading As String
    ''' <summary>
    ''' Numeric counterpart of adapterReading; as a Double it holds 0 until a reading is stored.
    ''' </summary>
    Private adapterValue As Double
    Private CJReading As String
    ''' <summary>
    ''' Numeric counterpart of CJReading, likewise 0 until set.
    ''' </summary>
    Private CJValue As Double
    ''' <summary>
    ''' Both are String fields and start as Nothing, so formatting code must allow for that before
    ''' they are assigned.
    ''' </summary>
    Private AdapterNumberFormat As String
    Private AdapterUnits As String

#Region "Member Variables - Measure PA-HIRES"
    'Member variables - PSU / Function Measure
    Private active_adapter_mode As CalibratorLimits.AdapterModes
    ''' <summary>
    ''' These Doubles all start at 0 and stay there until measured values are stored.
    ''' </summary>
    Private v_load_on As Double
    Private v_load_off As Double
    Private v_drop As Double
    Private op_res As Double
    Private pa_hires_range As Integer
#End Region

#Region "Member Variables -Memory"
#End Region

#Region "Used for dynamic creation of this form"
    ''' <summary>
    ''' Both lists are Nothing until a List instance is created and assigned.
    ''' </summary>
    Private auxButtonList As System.Collections.Generic.List(Of GradientFillButton)
    Private voltButtonList As System.Collections.Generic.List(Of GradientFillButton)

    ''' <summary>
    ''' Each menu has its own enum type, so under Option Strict a page value from one menu cannot be
    ''' implicitly assigned to another.
    ''' </summary>
    Private menuPage As menuPages
    Private auxmenuPage As auxmenuPages
    Private voltmenuPage As voltmenuPages

    ''' <summary>
    ''' Nothing unless assigned, so any caller must check it before invoking the delegate.
    ''' </summary>
    Private runonclose_Renamed As voidDelegate


    ''' <summary>
    ''' disposing is True for an explicit Dispose call and False when run from the finalizer;
    ''' components is only touched in the first case because other managed objects may already have
    ''' been finalized.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components is Nothing when no container-held components exist, so this check
            ' prevents a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called on both paths so the base Form releases its own resources, including its window
        ' handle.
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
