' Guards a form's handlers so that a double click or repeated event is not acted on twice.
' CheckDoubleClick arms a flag on the first accepted call, and the Application.Idle handler clears
' it once the message queue empties, so further calls in between are rejected. Calls are also
' rejected until the caller sets Shown to True and while the form is closing. Load resets that
' state.
Option Strict Off
Option Explicit On

Friend Class clsOmitDoubleClick2
	
	Private g_objOwnerForm As System.Windows.Forms.Form
	Private g_blnEnableAppIdle As Boolean
	Private g_blnShown As Boolean
	Private g_blnFirstShown As Boolean
	Private g_blnOmitDoubleClick As Boolean
	Private g_blnClosing As Boolean

    ''' <summary>
    ''' Subscribes to the form's events and to Application.Idle. The ByRef blnEnabledClass is set to
    ''' True to tell the caller the object is wired up.
    ''' </summary>
    Friend Sub New(ByRef objOwner As System.Windows.Forms.Form, Optional ByVal blnUseClosing As Boolean = True, Optional ByRef blnEnabledClass As Boolean = False)
        g_objOwnerForm = objOwner

        AddHandler g_objOwnerForm.Load, AddressOf Form_Load
        AddHandler g_objOwnerForm.FormClosed, AddressOf Form_FormClosed

        If blnUseClosing Then
            AddHandler g_objOwnerForm.FormClosing, AddressOf Form_FormClosing
        End If

        AddHandler System.Windows.Forms.Application.Idle, AddressOf Application_Idle
        g_blnEnableAppIdle = True

        g_blnFirstShown = True
        blnEnabledClass = True
    End Sub

    Private Sub Application_Idle(ByVal sender As Object, ByVal e As System.EventArgs)
        If g_blnOmitDoubleClick Then
            g_blnOmitDoubleClick = False	' ダブルクリック省略解除
        End If
    End Sub

    ''' <summary>
    ''' Application.Idle is a static event that holds this object's handler, so the handler is
    ''' removed here. Form_Load adds it back if the same form loads again.
    ''' </summary>
    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If g_blnEnableAppIdle Then
            RemoveHandler System.Windows.Forms.Application.Idle, AddressOf Application_Idle
            g_blnEnableAppIdle = False
        End If
    End Sub
	Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
		g_blnClosing = True
	End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not g_blnEnableAppIdle Then
            AddHandler System.Windows.Forms.Application.Idle, AddressOf Application_Idle
            g_blnEnableAppIdle = True
        End If
        g_blnOmitDoubleClick = False ' ダブルクリック省略解除
        g_blnShown = False		' フォーム表示解除
        g_blnClosing = False	' Closing状態解除
    End Sub

    ''' <summary>
    ''' Returns True when the caller should ignore the event: a click is already being handled, the
    ''' form is not marked shown, or the form is closing. Otherwise it returns False and arms the
    ''' omit flag, unless blnOmitSet asks only to check.
    ''' </summary>
    Friend Function CheckDoubleClick(Optional ByVal blnOmitSet As Boolean = False) As Boolean
        CheckDoubleClick = False

        If (g_blnOmitDoubleClick OrElse ((Not g_blnShown) OrElse (g_blnClosing))) Then
            CheckDoubleClick = True
        Else
            If Not blnOmitSet Then
                g_blnOmitDoubleClick = True	' ダブルクリック省略セット
            End If
        End If
    End Function

    Friend Property Shown() As Boolean
        Get
            Shown = g_blnShown	' Showイベント状態情報
        End Get
        Set(ByVal Value As Boolean)
            ' Marking the form shown also ends any closing state, so clicks are accepted again.
            g_blnShown = Value
            If g_blnShown Then
                g_blnClosing = False
            End If
        End Set
    End Property

    Friend Property FirstShown() As Boolean
        Get
            FirstShown = g_blnFirstShown	' Shownイベントが発生したかを示す情報　発生したものはFalse
        End Get
        Set(ByVal Value As Boolean)
            g_blnFirstShown = Value
        End Set
    End Property

    Friend Property OmitDoubleClick() As Boolean
        Get
            OmitDoubleClick = g_blnOmitDoubleClick	' ダブルクリック省略セット
        End Get
        Set(ByVal Value As Boolean)
            g_blnOmitDoubleClick = Value
        End Set
    End Property

    Friend Property Closing() As Boolean
        Get
            Closing = g_blnClosing	' Closing
        End Get
        Set(ByVal Value As Boolean)
            g_blnClosing = Value
        End Set
    End Property
End Class
