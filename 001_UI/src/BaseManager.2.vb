Option Explicit On
Imports System.Data.SqlClient
Imports System.Management
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Math

Imports CollapsiblePanelBar
Imports DraneTo

Partial Public Class BaseManager
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"
    Dim showBaseType As EnumsSimple.BaseType = EnumsSimple.BaseType.MYVOTE2


    Dim testAreaVisible As Boolean = False
    Dim CallerOfEthernetConnect As String = String.Empty

    Dim lastProVoteSelection As String = String.Empty

    'Used to manage the toggle of the advance options
    Dim showAdvance As Boolean = False

    Dim readXmlCalled As Boolean = False


    Dim ethernetBaseConnected As Boolean = False

    Dim pollID As String = String.Empty

#End Region

#Region "Initialize BaseManager"
    ''' <summary>
    ''' Constructor for BaseManager User Control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Exceptions here are logged and not rethrown, so the form is still constructed. If
        ' InitializeComponent throws, BindMeridiaAPIEvents is never reached and none of the API
        ' events are hooked.
        Try

            Log.WriteMessage(" BaseManager.Constructor -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)

            'This call is required by the designer.
            InitializeComponent()

            'Bind all the events coming from the MeridaAPI
            BindMeridiaAPIEvents()

        Catch ex As Exception

            Log.WriteMessage(" BaseManager.Constructor - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)

        End Try

        ' This sits after the Try rather than in a Finally, but it is still reached after a caught
        ' exception because the Catch does not rethrow.
        Log.WriteMessage(" BaseManager.Constructor -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)

    End Sub

    ''' <summary>
    ''' Bind the needed events from Meridia API SDK
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BindMeridiaAPIEvents()

        ' AddHandler adds another subscription on every call, so calling this public method more
        ' than once makes each handler run that many times per event. If one AddHandler throws,
        ' the handlers after it stay unbound.
        Try

            Log.WriteMessage(" BaseManager.BindMeridiaAPIEvents -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)

            'When the base control looks for base, this event will be called whenever a base control is detected
            AddHandler BaseControllerObject.OnBaseProperties, AddressOf Port_OnBaseProperties

            'When a command gets executed, a response will be returned by the base, for instance, if you call "GetBaseConfig", the base
            'will provide a response back.  This event will be called when we get a response back.
            AddHandler BaseControllerObject.BaseConfig, AddressOf MyVote_BaseConfig

            'When a base disconnects this event will be called by the BaseControlerObject 
            AddHandler BaseControllerObject.OnBaseDisconnect, AddressOf OnBaseDisconnectHandler

            'When the initialization with a base is completed this event will be called by the BaseControlerObject 
            AddHandler BaseControllerObject.HardwareInitializationComplete, AddressOf HardwareInitializationComplete

        Catch ex As Exception
            ' The exception is logged and swallowed, so the caller cannot tell that some handlers
            ' may be missing.
            Log.WriteMessage(" BaseManager.BindMeridiaAPIEvents - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)
        Finally
            Log.WriteMessage(" BaseManager.BindMeridiaAPIEvents -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)
        End Try

    End Sub


#End Region

#Region "Enjoy Composite base"

    ''' <summary>
    ''' This function is called when "Enjoy button is clicked or activated."<br/>
    ''' This function will trigger the loading of the EnjoyBase user control.<br/>
    ''' The EnjoyBase is a special composite base.  There is a Minibase + Usb Dongle.  
    ''' The Usb Dongle's primary function is to syncronize the time of the paired keypads.<br/> 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnEnjoy_Click(sender As Object, e As System.EventArgs) Handles btnEnjoy.Click

        Try

            Log.WriteMessage(" BaseManager.btnEnjoy_Click -  Start ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)

            ' The keypad grid, the icon and the licence check are only touched when EnjoyUsb
            ' returns True. On False only the Finally block runs.
            If EnjoyUsb() Then

                ' CInt throws on empty or non-numeric combo text. The Catch logs it, the icon and
                ' licence steps below are skipped, and the Finally still runs.
                PopulateKeypadIDsGrid(CInt(Me.cmbxKeypadsSelection.Text))

                EnjoyIconSelected()
                FindIfNonLicensedBaseExist()
            End If

        Catch ex As Exception
            Log.WriteMessage(" In BaseManager.btnEnjoy_Click - Exception: " & ex.Message & "   -    Details: " & ex.StackTrace, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)
        Finally
            ' This runs whether EnjoyUsb returned True, returned False or threw. So every click of
            ' this button ends by handing EnjoyBaseSettingsDataTable to
            ' CheckAndSetDetectedBasesDataSource.
            CheckAndSetDetectedBasesDataSource(EnjoyBaseSettingsDataTable)
            Log.WriteMessage(" BaseManager.btnEnjoy_Click -  End ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.[Text].ToString, eventLogging)
        End Try

    End Sub

#End Region


End Class
