''' <summary>
''' A Panel whose border is four docked 1-pixel labels, with a title label brought to the front over
''' the top line.
''' </summary>
Public Class ColoredGroupBox2
    Inherits Panel

#Region "Design"
    ''' <summary>
    ''' A border color.
    ''' </summary>
    ''' <returns></returns>
    <System.ComponentModel.DefaultValue("")>
    Public Property BorderColor As Color
        Get
            ' Only the top label is read; the four labels keep the same color only when they are
            ' set through this property.
            Return LBL_TOP.BackColor
        End Get
        Set(Value As Color)
            LBL_TOP.BackColor = Value
            LBL_LEFT.BackColor = Value
            LBL_RIGHT.BackColor = Value
            LBL_BOTTOM.BackColor = Value
        End Set
    End Property
#End Region
#Region "Design Inherited Properties"
    ''' <summary>
    ''' Change the BackColor property so it will reflect on the children of this control.
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(MyColor As Color)
            MyBase.BackColor = MyColor
        End Set
    End Property
    ''' <summary>
    ''' Change the Font property so it will reflect on the children of this control.
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(MyFont As Font)
            ' Shadows, not Overrides: assigning Font through a Control or Panel reference calls
            ' the base setter and leaves the title and padding unchanged.
            MyBase.Font = MyFont
            LBL_TITLE.Font = MyFont
            ' The top padding is half the title height, so the top line runs through the title.
            ' Title height 13 gives CInt(6.5) = 6, because CInt rounds half to even.
            Padding = New Padding(0, CInt(LBL_TITLE.Height / 2), 0, 0)
        End Set
    End Property
    ''' <summary>
    ''' Change the ForeColor property so it will reflect on the children of this control.
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(MyColor As Color)
            MyBase.ForeColor = MyColor
            LBL_TITLE.ForeColor = MyColor
        End Set
    End Property
#End Region
#Region "Standard Properties"
    ''' <summary>
    ''' A title font.
    ''' </summary>
    ''' <returns></returns>
    <System.ComponentModel.DefaultValue("")>
    Public Property TitleFont As Font
        Get
            Return LBL_TITLE.Font
        End Get
        Set(Value As Font)
            LBL_TITLE.Font = Value
            ' This changes only the title font. The panel font and its child controls are left as
            ' they are.
            Padding = New Padding(0, CInt(LBL_TITLE.Height / 2), 0, 0)
        End Set
    End Property
    ''' <summary>
    ''' A title foreground color.
    ''' </summary>
    ''' <returns></returns>
    <System.ComponentModel.DefaultValue("")>
    Public Property TitleForeColor As Color
        Get
            Return LBL_TITLE.ForeColor
        End Get
        Set(Value As Color)
            LBL_TITLE.ForeColor = Value
        End Set
    End Property
    ''' <summary>
    ''' This control's title.
    ''' </summary>
    ''' <returns></returns>
    <System.ComponentModel.DefaultValue("")>
    Public Property TitleText As String
        Get
            Return LBL_TITLE.Text
        End Get
        Set(Value As String)
            LBL_TITLE.Text = Value
        End Set
    End Property

#End Region
End Class
