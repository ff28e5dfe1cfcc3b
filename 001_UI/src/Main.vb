' The partial ribbon class sets up the ribbon on load and then keeps its base-status button
' current. Main_Load stores the PowerPoint application and add-in instance, subscribes to the
' app-domain unhandled-exception event and to several add-in and base-manager events, loads the
' valid base serial list, switches the visible ribbon group and draws the status button once.
' Base-status events from baseManagerObj and thisAddin both run UpdateBaseButtonChanges, which
' reads shared state (appVersion and the connected and disconnected base lists) and sets the
' button's label, tip and image. Each click handler logs a start, hands the work to one thisAddin
' method, logs any exception without rethrowing and logs an end, so a failed action never reaches
' PowerPoint.
#Region "Imports"

Imports System.Resources
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools

#End Region

Partial Public Class Main
   
#Region "Declarations"
    ''' <summary>
    ''' Assigned once in Main_Load from Globals.ThisAddIn.Application.
    ''' </summary>
    Dim PowerPointApplication As PowerPoint.Application
    ''' <summary>
    ''' Every click handler calls through this field, so if Main_Load fails before assigning it,
    ''' clicks raise a null reference that their own Catch blocks log.
    ''' </summary>
    Dim thisAddin As ThisAddIn ' Hold this Addin instance to reference properties/methods
#End Region

#Region "Events Start Here"

    ''' <summary>
    ''' Added on 28-Apr-2014 
    ''' Added method for handling unhandled exception raised by framework
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load

        ' One Try covers the whole setup, so a failure at any step skips every later step (for
        ' example the remaining AddHandler calls or the first status refresh), but the End message
        ' below is still written.
        Try

            Log.WriteMessage(" Main.Main_Load - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            PowerPointApplication = Globals.ThisAddIn.Application

            thisAddin = Globals.ThisAddIn
            ' The handler below only logs the exception's details.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf MyApplication_UnhandledException
            ' The base manager and the add-in can both signal a status change, and both are routed
            ' to the same refresh method so the button is redrawn whichever side fires.
            AddHandler baseManagerObj.UpdateButtonStatus, AddressOf Me.UpdateBaseButtonChanges
            AddHandler thisAddin.UpdateButton, AddressOf Me.UpdateBaseButtonChanges
            AddHandler thisAddin.UpdateResetARSDataButton, AddressOf UpdateResetARSDataButtonHandler
            AddHandler thisAddin.GrayOutChartTypes, AddressOf GrayOutChartTypesHandler

            ''''''''''''''''''''''''''''''''''
            'AL-3592: Initialize valid serial list
            ''''''''''''''''''''''''''''''''''
            validBaseSerialList = Common_Functions.GetValidBaseSerialList()
            ''''''''''''''''''''''''''''''''''
            Common_Functions.VersionDiscrimination(Me.TabGFNew)

            ' Passing True hides the loading group and shows the main group.
            ShowRibbonControls(True)

            ' Drawn once here so the button shows the current license and connection state before
            ' any status event arrives.
            UpdateBaseButtonChanges()

        Catch ex As Exception
            Log.WriteMessage(" Main.Main_Load - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.Main_Load - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Runs for exceptions no other handler caught anywhere in the app domain, because Main_Load
    ''' subscribed it to AppDomain.CurrentDomain.UnhandledException.
    ''' </summary>
    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal ex As System.UnhandledExceptionEventArgs)
        ' Starts empty so that the log write after the Try still produces an "Unhandled : " entry
        ' if building the details fails.
        Dim strException As String = String.Empty
        Try

            'log unhandled exception to log file as simple message 
            Log.WriteMessage(" Main.MyApplication_UnhandledException - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' CType throws if ExceptionObject is not an Exception; the Catch below logs that
            ' failure and strException stays empty.
            strException = GetExceptionDetailMessage(CType(ex.ExceptionObject, Exception))


        Catch exApp As Exception
            Log.WriteMessage(" Main.MyApplication_UnhandledException - Exception: " & exApp.Message() & "    Details: " & exApp.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        ' Sits outside the Try so it runs whether or not the detail message could be built.
        Log.WriteMessage("Unhandled : " & strException, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Log.WriteMessage(" Main.MyApplication_UnhandledException - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Functions defined here"

    ''' <summary>
    ''' Added on 28-Apr-2014  
    ''' Shows the controls in ribbon on activation Sign in as per selection
    ''' </summary>
    Private Sub ShowRibbonControls(ByVal enable As Boolean)
        Try

            Log.WriteMessage(" Main.ShowRibbonControls - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' enable=True hides grpLoad and shows grpMain; False does the reverse.
            Me.grpLoad.Visible = Not enable
            Me.grpMain.Visible = enable

            ' Gather data for slides.
            If (enable) Then
                ' Reads ActivePresentation through the wrapper; if that throws (for instance when
                ' no presentation is open), the Catch logs it and the visibility already set above
                ' stays as is.
                Dim count As Integer = PowerPointWrapper.GetPowerPointApplicationObject.ActivePresentation.Slides.Count
            End If

        Catch ex As Exception
            Log.WriteMessage(" Main.ShowRibbonControls - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.ShowRibbonControls - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Raised by thisAddin.UpdateResetARSDataButton; the Boolean it passes becomes the Enabled
    ''' state of btnResetARSData.
    ''' </summary>
    Private Sub UpdateResetARSDataButtonHandler(ByVal SetEnable As Boolean)
        Try
            Me.btnResetARSData.Enabled = SetEnable
        Catch ex As Exception
            Log.WriteMessage(" Main.UpdateResetARSDataButtonHandler - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
    End Sub

    ''' <summary>
    ''' Added on 28-Apr-2014 
    ''' Updates base status button in ribbon ribbon
    ''' </summary>
    Private Sub UpdateBaseButtonChanges()
        ' The lists and flags read below are shared state; UpdateBaseList is called first, before
        ' any of them is read.
        Try
            Log.WriteMessage(" Main.UpdateBaseButtonChanges - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            UpdateBaseList()

            ' The license check comes first: without a license the button always asks for
            ' activation whatever bases are connected, and the progress-bar step further down is
            ' skipped.
            If (appVersion = VersionType.NoLicense) Then
                Try
                    btnBaseStatus.Label = "Activation Needed"
                    btnBaseStatus.ScreenTip = "Click here to buy/activate your software."
                    btnBaseStatus.Image = My.Resources.Connectivity_Indicator1
                Catch ex As Exception
                    Log.WriteMessage(" Main.UpdateBaseButtonChanges - Exception1: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
                End Try
            Else

                Try


                    ' Three cases: at least one connected and none disconnected gives the
                    ' connected image; connected plus disconnected gives the connected image with
                    ' a SuperTip naming both sets; anything else, including no connected bases at
                    ' all, gives the disconnected image.
                    If connectedBaseList.Count > 0 AndAlso disConnectedBaseList.Count = 0 Then

                        btnBaseStatus.Label = "Base Connected"
                        btnBaseStatus.ScreenTip = "System ready to collect votes."
                        btnBaseStatus.Image = My.Resources.Connectivity_Indicator2

                    ElseIf connectedBaseList.Count > 0 AndAlso disConnectedBaseList.Count > 0 Then

                        ' This branch sets no ScreenTip, so whatever ScreenTip an earlier call
                        ' left on the button stays.
                        btnBaseStatus.Label = "Base Connected"

                        ' Each serial is appended with ", " and the last two characters are cut
                        ' off: serials A1 and B2 build "A1, B2, " (length 8), and Substring(0, 6)
                        ' gives "A1, B2".
                        Dim connectedBaseSerials As String = String.Empty
                        For Each strSerial In connectedBaseList
                            connectedBaseSerials &= strSerial & ", "
                        Next
                        ' The length check skips the trim when nothing was appended, since
                        ' Substring(0, -2) on an empty string would throw.
                        If connectedBaseSerials.Length > 1 Then
                            connectedBaseSerials = connectedBaseSerials.Substring(0, connectedBaseSerials.Length - 2)
                        End If

                        Dim disConnectedBaseSerials As String = String.Empty
                        For Each strSerial In disConnectedBaseList
                            disConnectedBaseSerials &= strSerial & ", "
                        Next
                        If disConnectedBaseSerials.Length > 1 Then
                            disConnectedBaseSerials = disConnectedBaseSerials.Substring(0, disConnectedBaseSerials.Length - 2)
                        End If

                        btnBaseStatus.Image = My.Resources.Connectivity_Indicator2
                        ' With A1 connected and B2 disconnected the SuperTip reads "Connected
                        ' Base(s): A1 Disconnected Base(s): B2".
                        btnBaseStatus.SuperTip = "Connected Base(s): " & connectedBaseSerials & " Disconnected Base(s): " & disConnectedBaseSerials


                    Else
                        btnBaseStatus.Label = "Base Disconnected"
                        btnBaseStatus.ScreenTip = "Connect base or click here for troubleshooting."
                        btnBaseStatus.Image = My.Resources.Connectivity_Indicator1
                    End If

                Catch ex As Exception
                    Log.WriteMessage(" Main.UpdateBaseButtonChanges - Exception2: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

                End Try

                ' Runs only when a hardware initialisation started from the indicator button has
                ' finished and a progress bar exists; the wait message is closed and the object
                ' released before any message box, so the box is not left behind the wait dialog.
                If (hardwInitCompletedAfterIndicatorBtnClick AndAlso Not (progressBarObj Is Nothing)) Then
                    progressBarObj.EndWaitMessage1()
                    ReleaseObject(progressBarObj)

                    'AL-1174 Displaying appropriate message when a user is trying to connect the other base, which is not supported
                    If connectedBaseList.Count < 1 Then
                        ' The message box title is read from the application's resource entry
                        ' APPLICATION_NAME.
                        MessageBox.Show("Ooops. We couldn't connect to the base. Are you sure the correct base is plugged in? Also check if the cable is good. Consult the User Manual under Help for more info on Activation.", CStr(GetResourceObject("APPLICATION_NAME")), MessageBoxButtons.OK)
                    End If
                End If
            End If

        Catch ex As Exception
            ' The outer Catch handles failures outside the two inner blocks, such as in
            ' UpdateBaseList or the progress-bar step.
            Log.WriteMessage(" Main.UpdateVersionChanges - Exception3: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.UpdateBaseButtonChanges - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Slide generation event defined here"

    ''' <summary>
    ''' Added on 28-Apr-2014 
    ''' On new slide insertion button click , generates new slides as per the layout selected
    ''' </summary>
    Private Sub btnInsertSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnNewSlide.Click
        Try
            Log.WriteMessage(" Main.btnInsertSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The layout choice and slide creation happen inside the add-in; this handler only
            ' logs and contains any exception.
            thisAddin.InsertSlide()


        Catch ex As Exception
            Log.WriteMessage(" Main.btnInsertSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.btnInsertSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    Private Sub btnConvertGFSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnConvertGFSlide.Click
        Try
            Log.WriteMessage(" Main.btnConvertGFSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' The conversion work is done entirely by the add-in method.
            thisAddin.ConvertToGFSlide()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnConvertGFSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        Finally
            ' Runs in Finally so the button ends enabled whether ConvertToGFSlide returns normally
            ' or throws, whatever state that call left it in.
            btnConvertGFSlide.Enabled = True
        End Try

        Log.WriteMessage(" Main.btnConvertGFSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub
    ''' <summary>
    ''' Added on 01-Nov-2015 
    ''' On Yes/No Response Slide button click , generates new Yes/No slide
    ''' </summary>
    Private Sub btnYesNoSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnYesNoSlide.Click
        Try
            Log.WriteMessage(" Main.btnYesNoSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Builds the Yes/No response slide through the add-in.
            thisAddin.InsertYesNoSlide()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnYesNoSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.btnYesNoSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Added on 01-Nov-2015 
    ''' On T/F Response Slide button click , generates new T/F slide
    ''' </summary>
    Private Sub btnTFSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnTFSlide.Click
        Try
            Log.WriteMessage(" Main.btnTFSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Builds the true/false response slide through the add-in.
            thisAddin.InsertTrueFalseSlide()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnTFSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.btnTFSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Added on 01-Nov-2015 
    ''' On Like/Dislike Response Slide button click , generates new Like/Dislike slide
    ''' </summary>
    Private Sub btnLikeArtSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnLikeArtSlide.Click
        Try
            Log.WriteMessage(" Main.btnLikeArtSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)

            ' Builds the like/dislike scale slide through the add-in.
            thisAddin.InsertLikeArtScaleSlide()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnLikeArtSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.btnLikeArtSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#End Region

#Region "Reports generation event defined here"

    ''' <summary>
    ''' Added on 28-Apr-2014 
    ''' On Compare slides generated to show report
    ''' </summary>
    Private Sub btnCompareResSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnCompareResSlide.Click
        Try
            Log.WriteMessage(" Main.btnCompareResSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Builds the comparison report slide; the method name is spelled as the add-in
            ' declares it.
            thisAddin.CompareResponcesSlide()


        Catch ex As Exception
            Log.WriteMessage(" Main.btnCompareResSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.btnCompareResSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Added on 28-Apr-2014 
    ''' Show new slides with data filtered by presenter
    ''' </summary>
    Private Sub btnDataFilterSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnDataFilterSlide.Click
        Try
            Log.WriteMessage(" Main.btnDataFilterSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Builds the filtered-data slide through the add-in.
            thisAddin.DataFilterSlide()
        Catch ex As Exception
            Log.WriteMessage(" Main.btnDataFilterSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try
        Log.WriteMessage(" Main.btnDataFilterSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

    ''' <summary>
    ''' Added on 28-Apr-2014 
    ''' On fastest responder slides generated
    ''' </summary>
    Private Sub btnFastRespondSlide_Click(sender As Object, e As RibbonControlEventArgs) Handles btnFastRespondSlide.Click
        Try
            Log.WriteMessage(" Main.btnFastRespondSlide_Click - Start: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
            ' Builds the fastest-responder slide through the add-in; like the other handlers, a
            ' failure is logged here and not rethrown.
            thisAddin.InsertFastestResponderSlide()

        Catch ex As Exception
            Log.WriteMessage(" Main.btnFastRespondSlide_Click - Exception: " & ex.Message() & "    Details: " & ex.StackTrace.ToString, TalronoEnum.LogType.Errors.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
        End Try

        Log.WriteMessage(" Main.btnFastRespondSlide_Click - End: ", TalronoEnum.LogType.Information.ToString, TalronoEnum.Target.Text.ToString, eventLogging)
    End Sub

#End Region

End Class
