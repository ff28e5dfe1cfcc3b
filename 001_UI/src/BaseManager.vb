' Declares the window's layout panels, labels, buttons, combo box, picture box and tooltip as
' WithEvents fields, so event handlers can bind to them through Handles clauses. When the form is
' disposed, it tears down the designer's component container. It also keeps the form's own state:
' an event for reporting button status, the chosen base type, a reference to a detection thread
' and a PublicFunctions object.
Imports System.Threading
Imports DraneTo
Imports Gma.System.MouseKeyHook

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form disposal run even if disposing the container throws,
        ' so window handles and child controls are still released.
        Try
            ' The container is disposed only on an explicit Dispose call, where disposing is True,
            ' and not from finalization. The Nothing check covers a form whose container was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class must always see the same disposing flag so it can release its own
            ' managed and unmanaged resources correctly.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend exposes these controls to any code in the same assembly. WithEvents lets their events
    ''' be wired with Handles clauses.
    ''' </summary>
    Friend WithEvents tblActiveDevices As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblActiveDevices As System.Windows.Forms.Label
    Friend WithEvents tblActiveDevicesContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblRightSideContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tblDetectedDevices As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tblDetectedBaseContainer As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblOffice As System.Windows.Forms.Label
    Friend WithEvents lblEzVoteVersion As System.Windows.Forms.Label
    Friend WithEvents lblOfficeValue As System.Windows.Forms.Label
    Friend WithEvents tblEnvironment As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblEzVote As System.Windows.Forms.Label
    Friend WithEvents lblWindows As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblWindowsValue As System.Windows.Forms.Label
    Friend WithEvents btnMyVote As System.Windows.Forms.Button
    Friend WithEvents btnEnjoy As System.Windows.Forms.Button
    Friend WithEvents btnProVote As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tblActionButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnRefreshList As System.Windows.Forms.Button
    Friend WithEvents btnTestKeypads As System.Windows.Forms.Button
    Friend WithEvents btnAppCenter As System.Windows.Forms.Button
    Friend WithEvents btnDeviceMgr As System.Windows.Forms.Button
    Friend WithEvents btnAdvOption As System.Windows.Forms.Button
    Friend WithEvents pbxActivationHelp As System.Windows.Forms.PictureBox
    Friend WithEvents ttNeedsActivationMessage As System.Windows.Forms.ToolTip
    Friend WithEvents lblApiVersion As System.Windows.Forms.Label
    Friend WithEvents lblApiValue As System.Windows.Forms.Label
    Friend WithEvents tdgvDetectedBases As TransparentDGV
    Friend WithEvents tblTestArea As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTestArea As System.Windows.Forms.Label
    Friend WithEvents pnlKeypadsSelection As System.Windows.Forms.Panel
    Friend WithEvents cmbxKeypadsSelection As System.Windows.Forms.ComboBox
    Friend WithEvents lblKeypadSelection As System.Windows.Forms.Label
    Friend WithEvents tblKeypadsID As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnDisablePVC As System.Windows.Forms.Button
    Friend WithEvents btnRecoverAPI As System.Windows.Forms.Button

#Region " Variables "

    ''' <summary>
    ''' Subscribers must match the UpdateButtonStatusEventHandler delegate's signature to handle
    ''' this event.
    ''' </summary>
    Public Event UpdateButtonStatus As UpdateButtonStatusEventHandler

#End Region


#Region " Properties "

    ''' <summary>
    ''' Until something assigns it, this field holds the enum's default zero value.
    ''' </summary>
    Private selectedBaseType As EnumsSimple.BaseType

    ''' <summary>
    ''' Holds only a reference to a Thread. Assigning a new value does not stop or join a thread
    ''' that is already running.
    ''' </summary>
    Private threadDetectBase As Thread

#End Region


#Region " Attributes "

    ''' <summary>
    ''' This field stays Nothing until it is assigned, so any use before then throws a
    ''' NullReferenceException.
    ''' </summary>
    Private _publicFunctionsObject As PublicFunctions

#End Region

End Class
