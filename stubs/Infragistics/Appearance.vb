' Stands in for Infragistics.Win (not the vendor's library): the appearance object and the enums
' that WinCreatorComponent sets, with the values that it uses.

Public Enum HAlign
    [Default]
    Left
    Center
    Right
End Enum

Public Enum EmbeddableElementDisplayStyle
    [Default]
    Office2007
End Enum

Public Enum DefaultableBoolean
    [Default]
    [True]
    [False]
End Enum

Public Enum TextRenderingMode
    [Default]
    GDI
    GDIPlus
End Enum

''' <summary>
''' Text alignment and colours of a control or of its part; Changed tells the owner to show them.
''' </summary>
Public Class Appearance
    Private mTextHAlign As HAlign = HAlign.Default
    Private mBackColor As Color = Color.Empty
    Private mForeColor As Color = Color.Empty
    Public Event Changed As EventHandler

    Public Property TextHAlign() As HAlign
        Get
            Return mTextHAlign
        End Get
        Set(ByVal value As HAlign)
            mTextHAlign = value
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>TextHAlign by name, e.g. "Right".</summary>
    Public Property TextHAlignAsString() As String
        Get
            Return mTextHAlign.ToString()
        End Get
        Set(ByVal value As String)
            TextHAlign = CType([Enum].Parse(GetType(HAlign), value, True), HAlign)
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return mBackColor
        End Get
        Set(ByVal value As Color)
            mBackColor = value
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return mForeColor
        End Get
        Set(ByVal value As Color)
            mForeColor = value
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>The alignment as a text box shows it; Default is the box's own.</summary>
    Friend Function Alignment(ByVal Fallback As HorizontalAlignment) As HorizontalAlignment
        Select Case mTextHAlign
            Case HAlign.Left
                Return HorizontalAlignment.Left
            Case HAlign.Center
                Return HorizontalAlignment.Center
            Case HAlign.Right
                Return HorizontalAlignment.Right
            Case Else
                Return Fallback
        End Select
    End Function
End Class
