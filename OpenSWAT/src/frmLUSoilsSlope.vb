' Declares a partial Windows Forms class that implements the MapWinGIS callback interface, holds
' its buttons, combo boxes, radio buttons, label and group boxes, and frees its designer component
' container on disposal.
Option Strict Off
Option Explicit On

Imports MapWinUtility
Imports atcUtility
Imports MapWinGIS
Imports MapWinInterfaces
Imports System
Imports System.Data
Imports OleDbStandIn
Imports System.Math
Imports ADODB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLUSoilsSlope
    Inherits System.Windows.Forms.Form
    Implements MapWinGIS.ICallback

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class cleanup run even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call; the Nothing check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdOpenStatsgo As System.Windows.Forms.Button
    Friend WithEvents cmbStatsgo As System.Windows.Forms.ComboBox
    Friend WithEvents grpGrid As System.Windows.Forms.GroupBox
    Friend WithEvents rbnStatsgo As System.Windows.Forms.RadioButton
    Friend WithEvents rbnGrid As System.Windows.Forms.RadioButton
    Friend WithEvents lblSoilPath As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOpenDEMGrid As System.Windows.Forms.Button
    Friend WithEvents cmbDEMGrid As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' This untyped list starts as Nothing until code assigns it, so readers must allow for that.
    ''' </summary>
    Private g_BaseLUClass As ArrayList
End Class
