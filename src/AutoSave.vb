''' <summary>
''' Counts toward an automatic save through the main MDI form, active only when DemoType is 0 and
''' ViewerVersion is False. StartAutoSave and StopAutoSave zero the count and switch the form's
''' autosave timer on or off, and StopAutoSave swallows any exception. Increment adds one per call
''' and, once the interval is reached, calls MNU_FileSave and resets the count. It does so only
''' while AutoSaveStarted is False, setting it first, and this class never clears it. The interval
''' defaults to 10; values outside 1 to 59 become 10, which is also stored in GeneralPref.
''' </summary>
Friend Class AutoSave
    Private mvarNumMinutes As Integer
    Private mvarNumMinuesToAutoSave As Integer
    Friend AutoSaveStarted As Boolean

    Private Sub Class_Initialize_Renamed()

        mvarNumMinutes = 0
        mvarNumMinuesToAutoSave = 10
    End Sub

    Friend Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Friend Sub Increment()
        mvarNumMinutes = mvarNumMinutes + 1
        If mvarNumMinutes >= mvarNumMinuesToAutoSave And DemoType = 0 And ViewerVersion = False Then
            If AutoSaveStarted = False Then

                AutoSaveStarted = True
                FORMMDI.MNU_FileSave()
                mvarNumMinutes = 0
            End If ' from if Autosavestarted
        End If ' from if mvarNumMinutes = mvarNumMinuesToAutoSave

    End Sub

    Friend Sub StartAutoSave()
        If DemoType = 0 And ViewerVersion = False Then

            mvarNumMinutes = 0
            FORMMDI.TIM_AutoSave.Enabled = True
        Else
            ' turned off in FathomViewer typeversion subs ..
            mvarNumMinutes = 0
            FORMMDI.TIM_AutoSave.Enabled = False
        End If

    End Sub

    Friend Sub StopAutoSave()
        ' Need to insure that error processing gets disabled in case it is called
        '  from the error handler during error recovery processing
        Try

            mvarNumMinutes = 0
            FORMMDI.TIM_AutoSave.Enabled = False

        Catch ex As Exception

        End Try

    End Sub

    Friend Property NumMinuesToAutoSave() As Integer
        Get

            NumMinuesToAutoSave = mvarNumMinuesToAutoSave

        End Get
        Set(ByVal Value As Integer)

            If Value > 0 And Value < 60 Then
                mvarNumMinuesToAutoSave = Value
            Else
                mvarNumMinuesToAutoSave = 10
                GeneralPref.AutoSaveMinutes = mvarNumMinuesToAutoSave
            End If

        End Set
    End Property


End Class
