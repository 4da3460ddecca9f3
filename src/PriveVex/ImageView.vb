' Draws named outline regions onto a Graphics surface. An EyeBallFiled holds a region's name,
' kind, GraphicsPath, a rectangle and a tag. An EyeBall wraps one such field with a pen, brush and
' style, and its IImageViewDrawObject Draw call paints the field's path shifted by an offset the
' caller gives. Drawing never moves the stored path, so the same field can be drawn at different
' offsets. The field's name is painted with the brush at the top-left of the shifted path's
' bounds.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Namespace PriveVex
#Region "Image View"
    Public Class EyeBall
        Implements IImageViewDrawObject
        ''' <summary>
        ''' Pen and brush start black, and their setters ignore Nothing, so Draw always has a pen
        ''' and a brush to use.
        ''' </summary>
        Private m_Pen As New Pen(Color.Black)
        Private m_Brush As Brush = New SolidBrush(Color.Black)
        Private m_Field As EyeBallFiled
        Private m_Style As EyeBallStyle = EyeBallStyle.Draw
        Private m_BackColor As Color = Color.Transparent
        Public Property Pen() As Pen
            Get
                Return Me.m_Pen
            End Get
            Set(ByVal Value As Pen)
                If Value Is Nothing Then
                    Return
                End If
                Me.m_Pen = Value
            End Set
        End Property
        Public Property Brush() As Brush
            Get
                Return Me.m_Brush
            End Get
            Set(ByVal Value As Brush)
                If Value Is Nothing Then
                    Return
                End If
                Me.m_Brush = Value
            End Set
        End Property

        Public Property Field() As EyeBallFiled
            Get
                Return Me.m_Field
            End Get
            Set(ByVal Value As EyeBallFiled)
                Me.m_Field = Value
            End Set
        End Property
        Public Property Style() As EyeBallStyle
            Get
                Return Me.m_Style
            End Get
            Set(ByVal Value As EyeBallStyle)
                Me.m_Style = Value
            End Set
        End Property
        Public Property BackColor() As Color
            Get
                Return Me.m_BackColor
            End Get
            Set(ByVal Value As Color)
                Me.m_BackColor = Value
            End Set
        End Property
        ''' <summary>
        ''' With offset (10, 5) and a path whose bounds start at (0, 0), the shape is drawn with its
        ''' bounds starting at (10, 5), and the name text is placed at (10, 5). The brush paints the
        ''' name in both styles.
        ''' </summary>
        Public Sub Draw(ByVal g As Graphics, ByVal ptOffset As Point) Implements IImageViewDrawObject.Draw
            Dim offsetMatrix As New Matrix
            offsetMatrix.Translate(ptOffset.X, ptOffset.Y)
            ' Cloning first means the translation applies only to this drawing copy; transforming
            ' Field.Path directly would shift the stored region again on every call.
            Dim path As GraphicsPath = CType(Me.m_Field.Path.Clone, GraphicsPath)
            path.Transform(offsetMatrix)
            ' A style other than Draw or Fill paints no shape, but the name is still drawn below.
            Select Case Me.m_Style
                Case EyeBallStyle.Draw
                    g.DrawPath(Me.m_Pen, path)
                Case EyeBallStyle.Fill
                    g.FillPath(Me.m_Brush, path)
            End Select
            ' The font, the cloned path and the matrix are created for each call and disposed
            ' before returning.
            Dim nameFont As New Font("宋体", 12)
            g.DrawString(Field.Name, nameFont, Me.m_Brush, path.GetBounds.X, path.GetBounds.Y)
            nameFont.Dispose()
            path.Dispose()
            offsetMatrix.Dispose()
        End Sub
        Public Sub New(ByVal Field As EyeBallFiled)
            MyBase.New()
            ' A field is required at construction because Draw reads its Path and Name.
            If Field Is Nothing Then
                Throw New ArgumentNullException
            End If
            Me.m_Field = Field
        End Sub
    End Class
    Public Class EyeBallFiled
        Private m_Name As String
        ''' <summary>
        ''' New fields default to the TextBox type and start with an empty path, which callers
        ''' extend or replace through Path.
        ''' </summary>
        Private m_Type As EyeBallFiledType = EyeBallFiledType.TextBox
        Private m_Path As New GraphicsPath
        Private m_BaseRect As Rectangle
        Public Property BaseRect() As Rectangle
            Get
                Return Me.m_BaseRect
            End Get
            Set(ByVal Value As Rectangle)
                Me.m_BaseRect = Value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return Me.m_Name
            End Get
            Set(ByVal Value As String)
                Me.m_Name = Value
            End Set
        End Property

        Public Property Type() As EyeBallFiledType
            Get
                Return Me.m_Type
            End Get
            Set(ByVal Value As EyeBallFiledType)
                Me.m_Type = Value
            End Set
        End Property
        Public Property Path() As GraphicsPath
            Get
                Return Me.m_Path
            End Get
            Set(ByVal Value As GraphicsPath)
                Me.m_Path = Value
            End Set
        End Property

        Private m_Tag As Object
        Public Property Tag() As Object
            Get
                Return Me.m_Tag
            End Get
            Set(ByVal Value As Object)
                Me.m_Tag = Value
            End Set
        End Property
        Public Sub New(ByVal strName As String)
            MyBase.New()
            Me.m_Name = strName
        End Sub
    End Class
#End Region
End Namespace
