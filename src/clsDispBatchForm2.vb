''' <summary>
''' Drives a status label and two progress bars on an owner form during a batch run: the first bar
''' counts major steps, and the second tracks progress within the current step. The constructor only
''' stores the references. The display methods use them and must not be called after Dispose has
''' cleared them. Each update ends by repainting the form and pumping window messages.
''' </summary>
Friend Class clsDispBatchForm2
	Implements IDisposable
	
	Private g_objOwnerForm As System.Windows.Forms.Form
	Private g_objPRB_SYORITYU1 As System.Windows.Forms.ProgressBar
	Private g_objPRB_SYORITYU2 As System.Windows.Forms.ProgressBar
	Private g_objSTS_GUIDE As System.Windows.Forms.Label

	''' <summary>
	''' Set only by Dispose(True). A Dispose(False) call clears the references below but leaves this
	''' False, so a later Dispose(True) still runs.
	''' </summary>
	Private g_blnDisposed As Boolean
	Private handle As Runtime.InteropServices.SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    Friend Sub New(ByRef objOwner As Object, ByRef objProgressBar1 As System.Windows.Forms.ProgressBar, ByRef objProgressBar2 As System.Windows.Forms.ProgressBar, ByRef objLabel As System.Windows.Forms.Label)
        g_objOwnerForm = objOwner
        g_objPRB_SYORITYU1 = objProgressBar1
        g_objPRB_SYORITYU2 = objProgressBar2
        g_objSTS_GUIDE = objLabel
    End Sub

    ''' <summary>
    ''' Runs the disposing branch, then tells the garbage collector not to finalize this object.
    ''' </summary>
    Friend Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

	Protected Friend Overloads Sub Dispose(ByVal blnDisposing As Boolean)
		If Not Me.g_blnDisposed Then
			If blnDisposing Then
                handle.Dispose()
                Me.g_blnDisposed = True
			End If
			
			Me.g_objOwnerForm = Nothing
            Me.g_objPRB_SYORITYU1 = Nothing
            Me.g_objPRB_SYORITYU2 = Nothing
            Me.g_objSTS_GUIDE = Nothing
		End If
	End Sub
	''' <summary>
	''' Starts a run: shows the message and zeroes both bars.
	''' </summary>
	Friend Sub InitProgressBars(ByVal strStatusMSG As String) ' ステータスバーを０クリア
		
		Me.g_objSTS_GUIDE.Text = strStatusMSG
        GP_SetProgressBarValue(g_objPRB_SYORITYU1, 0)
        GP_SetProgressBarValue(g_objPRB_SYORITYU2, 0)
		' Refresh repaints the form now, and DoEvents handles queued messages, so the changes show
		' while the caller keeps the UI thread busy.
		Me.g_objOwnerForm.Refresh()
		System.Windows.Forms.Application.DoEvents()
	End Sub
    ''' <summary>
    ''' Moves to the next major step: the first bar goes up by one and the second restarts. A
    ''' negative bound (the default -1) is left unchanged. Example: with the first bar at 3,
    ''' AppendProgressStep(msg, 5, 20) sets it to 4, sets the second bar's Minimum to 5 and its
    ''' value to 5, then its Maximum to 20. With no bounds the second bar is set to 0.
    ''' </summary>
    Friend Sub AppendProgressStep(ByVal strStatusMSG As String, Optional ByVal intMinimum As Integer = -1, Optional ByVal intMaximum As Integer = -1) ' ステータスバーを移動
        Dim intProgressValue As Integer

        intProgressValue = (g_objPRB_SYORITYU1.Value + 1)

        Me.g_objSTS_GUIDE.Text = strStatusMSG

        If intMinimum >= 0 Then
            Me.g_objPRB_SYORITYU2.Minimum = intMinimum
        End If

        GP_SetProgressBarValue(Me.g_objPRB_SYORITYU1, intProgressValue)
        If intMinimum >= 0 Then
            GP_SetProgressBarValue(Me.g_objPRB_SYORITYU2, intMinimum)
        Else
            GP_SetProgressBarValue(Me.g_objPRB_SYORITYU2, 0)
        End If

        If intMaximum >= 0 Then
            Me.g_objPRB_SYORITYU2.Maximum = intMaximum
        End If

        Me.g_objOwnerForm.Refresh()
        System.Windows.Forms.Application.DoEvents()

	End Sub

    ''' <summary>
    ''' Sets the first bar to an absolute step number instead of adding one, and resets the second
    ''' bar to 0.
    ''' </summary>
    Friend Sub ShowProgressStep(ByVal intProgressValue As Integer, ByVal strStatusMSG As String)
        Me.g_objSTS_GUIDE.Text = strStatusMSG
        GP_SetProgressBarValue(Me.g_objPRB_SYORITYU1, intProgressValue)
        GP_SetProgressBarValue(Me.g_objPRB_SYORITYU2, 0)
        Me.g_objOwnerForm.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Updates only the second bar. The flags let a caller skip the repaint or the message pumping,
    ''' such as inside a tight loop.
    ''' </summary>
    Friend Sub ShowProgressValue(ByVal intProgressValue As Integer, ByVal strStatusMSG As String, Optional ByVal blnRefresh As Boolean = True, Optional ByVal blnDoEvents As Boolean = True)
        g_objSTS_GUIDE.Text = strStatusMSG
        GP_SetProgressBarValue(Me.g_objPRB_SYORITYU2, intProgressValue)
        If blnRefresh Then
            Me.g_objOwnerForm.Refresh()
        End If
        If blnDoEvents Then
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Friend Sub ShowProgressValue(ByVal intProgressValue As Integer, Optional ByVal blnRefresh As Boolean = True, Optional ByVal blnDoEvents As Boolean = True)
        GP_SetProgressBarValue(Me.g_objPRB_SYORITYU2, intProgressValue)
        If blnRefresh Then
            Me.g_objOwnerForm.Refresh()
        End If
        If blnDoEvents Then
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Friend Sub ShowStatusMessage(ByVal strStatusMSG As String, Optional ByVal blnRefresh As Boolean = True, Optional ByVal blnDoEvents As Boolean = True)

        Me.g_objSTS_GUIDE.Text = strStatusMSG
        If blnRefresh Then
            Me.g_objOwnerForm.Refresh()
        End If
        If blnDoEvents Then
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Friend WriteOnly Property prpSYORITYU2_Minimum() As Integer
        Set(ByVal Value As Integer)
            Me.g_objPRB_SYORITYU2.Minimum = Value
        End Set
    End Property

    Friend WriteOnly Property prpSYORITYU2_Maximum() As Integer
        Set(ByVal Value As Integer)
            Me.g_objPRB_SYORITYU2.Maximum = Value
        End Set
    End Property


End Class
