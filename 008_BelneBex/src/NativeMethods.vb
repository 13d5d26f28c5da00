''' <summary>
''' Declares two user32 window functions with Declare Auto, which picks the ANSI or Unicode entry
''' point, and a RECT structure whose four Integers in left, top, right, bottom order receive
''' GetClientRect's output. RECT converts to and from System.Drawing types, deriving its width and
''' height as right minus left and bottom minus top.
''' </summary>
Public Class NativeMethods

    Public Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' Fills the ByRef RECT with client coordinates, so Left and Top are 0 and Right and Bottom
    ''' equal the width and height; a nonzero return means success.
    ''' </summary>
    Declare Auto Function GetClientRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRECT As NativeMethods.RECT) As Int32

    Public Structure RECT
        Public Left, Top, Right, Bottom As Integer
        Public Sub New(ByVal pLeft As Integer, ByVal pTop As Integer, ByVal pRight As Integer, ByVal pBottom As Integer)
            Left = pLeft
            Top = pTop
            Right = pRight
            Bottom = pBottom
        End Sub

        Public ReadOnly Property Height() As Integer
            Get
                Return Bottom - Top
            End Get
        End Property

        Public ReadOnly Property Width() As Integer
            Get
                Return Right - Left
            End Get
        End Property

        Public ReadOnly Property Location() As System.Drawing.Point
            Get
                Return New System.Drawing.Point(Left, Top)
            End Get
        End Property

        Public ReadOnly Property Size() As System.Drawing.Size
            Get
                Return New System.Drawing.Size(Width, Height)
            End Get
        End Property

        ''' <summary>
        ''' FromLTRB derives the size, e.g. RECT(10, 20, 110, 70) gives a Rectangle at (10, 20)
        ''' sized 100 by 50.
        ''' </summary>
        Public Function ToRectangle() As System.Drawing.Rectangle
            Return System.Drawing.Rectangle.FromLTRB(Left, Top, Right, Bottom)
        End Function

        Public Shared Function ToRectangle(ByVal sourceRect As RECT) As System.Drawing.Rectangle
            Return System.Drawing.Rectangle.FromLTRB(sourceRect.Left, sourceRect.Top, sourceRect.Right, sourceRect.Bottom)
        End Function

        Public Shared Function FromRectangle(ByVal r As System.Drawing.Rectangle) As RECT
            Return New RECT(r.Left, r.Top, r.Right, r.Bottom)
        End Function

    End Structure
End Class
