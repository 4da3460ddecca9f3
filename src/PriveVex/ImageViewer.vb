' Provides a scrollable, zoomable image control that paints one image under a scaling transform,
' with an optional overlay object drawn on top. Every path that moves the image (scroll bars,
' wheel, left-button drag, zoom, rotate, resize) ends in the ScrollPosition setter. That setter
' lets handlers adjust the offset, clamps it to the scaled image, syncs the scroll bars and
' repaints. The offset is kept as non-positive display pixels, and a scroll bar's Value is its
' negation. The fit modes recompute the scale from the visible area, while Normal keeps the scale
' set through ScaleSize or Zoom.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace PriveVex
Public Enum MouseDragAction
  None   '不对鼠标动作作出任何反应
  ScrollImage   'MV_HAND_OPEN
  DrawRect   '画框
  FillRect '填充矩形区域
End Enum
Public Enum DisplayMode
  Normal   '正常显示，即按照当前缩放比显示图象
  FitWindow '适合窗体
  Stretch   '仅在进行缩放时使用，实际显示模式与Normal，FitWindow完全相同
  FitWidth '适合图象宽度
  FitHeight '适合图象高度
End Enum
Public Enum EyeBallFiledType
  CheckBox
  TextBox
  Number
End Enum
Public Enum EyeBallStyle
  Fill
  Draw
End Enum

Public Interface IImageViewDrawObject
  Sub Draw(ByVal g As System.Drawing.Graphics, ByVal ptOffset As System.Drawing.Point)
End Interface

Partial Public Class ImageViewer
  Public Class ScrollPosChangeEventArgs
    Inherits EventArgs
    Public Position As Point
    Public Sub New(ByVal Value As Point)
      MyBase.New()
      Position = Value
    End Sub
  End Class

  Public Event ScrollPositionChanged As EventHandler
  Public Event ScrollPositionChanging(ByVal sender As Object, ByVal e As ScrollPosChangeEventArgs)

  ''' <summary>
  ''' Starts at scale 1 with visible scroll bars and drag-to-scroll, and double-buffers painting and
  ''' redraws on every resize.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    InitializeComponent()
    m_ScaleSize = New SizeF(1, 1)
    m_AutoScroll = True
    m_LButtonDragAction = MouseDragAction.ScrollImage
    SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
  End Sub

  Protected m_Image As Image
  ''' <summary>
  ''' Size of the image after scaling, rounded with CInt, or zero when there is no image.
  ''' </summary>
  Protected ReadOnly Property DisplayImageSize() As Size
    Get
      Dim Result As Size
      If (Not (m_Image) Is Nothing) Then
        Result.Width = CInt(m_ScaleSize.Width * m_Image.Width)
        Result.Height = CInt(m_ScaleSize.Height * m_Image.Height)
      End If
      Return (Result)
    End Get
  End Property

  ''' <summary>
  ''' Largest distance the image can be offset on each axis; negative when the scaled image is
  ''' smaller than the visible area.
  ''' </summary>
  Protected ReadOnly Property MaxScrollSize() As Size
    Get
      Dim Result As Size
      If (Not (m_Image) Is Nothing) Then
        Result.Width = (DisplayImageSize.Width - DisplaySize.Width)
        Result.Height = DisplayImageSize.Height - DisplaySize.Height
      End If
      Return (Result)
    End Get
  End Property
  Private m_DisplayMode As DisplayMode
  Private m_AutoScroll As Boolean
  Private m_ScrollPosition As Point
  Private m_MouseDownPosition As Point
  Private m_Draging As Boolean
  Private m_ScaleSize As SizeF
  Private m_bConvertResolution As Boolean
  Private m_EyeBallEnable As Boolean
  Private m_DrawObject As IImageViewDrawObject
  Private m_LButtonDragAction As MouseDragAction
  Private m_DragRect As Rectangle
  Private m_DrawRectPen As Pen
  Private m_FillRectBrush As Brush

  Public Property DrawObject() As IImageViewDrawObject
    Get
      Return m_DrawObject
    End Get
    Set(ByVal Value As IImageViewDrawObject)
      m_DrawObject = Value
      Me.Invalidate()
    End Set
  End Property
  ''' <summary>
  ''' The image is shown from the top-left at the current mode. It is converted on the first scroll,
  ''' which disposes the image handed in.
  ''' </summary>
  Public Property Image() As Image
    Get
      Return m_Image
    End Get
    Set(ByVal Value As Image)
      ' Clearing the flag makes the next scroll in a scrollable mode convert the new image as
      ' well.
      m_Image = Value
      m_bConvertResolution = False
      ShowFromStart()
    End Set
  End Property


  Public Property ScaleSize() As SizeF
    Get
      Return (m_ScaleSize)
    End Get
    Set(ByVal Value As SizeF)
      ' Only Normal mode accepts a scale; in the fit modes the scale is computed by CalcFitScale
      ' instead.
      If m_DisplayMode <> DisplayMode.Normal Then Exit Property
      If (Value.Height <= 0) Or (Value.Width <= 0) Then
        Throw New ArgumentException("缩放比例不能小于等于0")
      End If
      If m_ScaleSize.Equals(Value) Then Exit Property
      ' A value that would make the scaled image smaller than 1 or larger than 100000 pixels on a
      ' side is ignored without error. With no image the value is kept for the next one.
      If m_Image IsNot Nothing Then
        If m_Image.Width * Value.Width < 1 Then Exit Property
        If m_Image.Height * Value.Height < 1 Then Exit Property
        If m_Image.Width * Value.Width > 100000 Then Exit Property
        If m_Image.Height * Value.Height > 100000 Then Exit Property
      End If
      ' The offset grows by the ratio of the new scale to the old one.
      Dim ratio As New SizeF(Value.Width / m_ScaleSize.Width, Value.Height / m_ScaleSize.Height)
      m_ScaleSize = Value
      ' m_ScaleSize already holds the new value here, so clamping uses the new MaxScrollSize.
      ' Example: going from scale 1 to 2 with offset (-100,-50) gives (-200,-100).
      Me.ScrollPosition = New Point(CInt(Me.ScrollPosition.X * ratio.Width), CInt(Me.ScrollPosition.Y * ratio.Height))
      ' The bars are rebuilt for the new range, then ScrollBy(0,0) clamps and syncs again against
      ' it.
      SetScrollBarState()
      ScrollBy(0, 0)
    End Set
  End Property
  Public Property DisplayMode() As DisplayMode
    Get
      Return (m_DisplayMode)
    End Get
    Set(ByVal Value As DisplayMode)
      ' Any mode change recomputes the fit scale and returns the image to its top-left corner.
      m_DisplayMode = Value
      ShowFromStart()
    End Set
  End Property

  ''' <summary>
  ''' The control's client size minus the thickness of whichever scroll bars are visible.
  ''' </summary>
  Public ReadOnly Property DisplaySize() As Size
    Get
      Dim Result As New Size
      If m_HScrollBar.Visible Then
        Result.Height = Me.Height - m_HScrollBar.Height
      Else
        Result.Height = Me.Height
      End If
      If m_VScrollBar.Visible Then
        Result.Width = Me.Width - m_VScrollBar.Width
      Else
        Result.Width = Me.Width
      End If
      Return (Result)
    End Get
  End Property

  Public Property AutoScroll() As Boolean
    Get
      Return (m_AutoScroll)
    End Get
    Set(ByVal Value As Boolean)
      m_AutoScroll = Value
    End Set
  End Property

  Public Property ScrollPosition() As Point
    Get
      ' FitWindow and Stretch never scroll, so they always report a zero offset.
      If (DisplayMode = DisplayMode.Normal) Or (DisplayMode = DisplayMode.FitWidth) Or (DisplayMode = DisplayMode.FitHeight) Then
        Return (m_ScrollPosition)
      Else
        Return (New Point(0, 0))
      End If
    End Get
    Set(ByVal Value As Point)
      If Me.DisplayMode <> DisplayMode.Normal And Me.DisplayMode <> DisplayMode.FitWidth And Me.DisplayMode <> DisplayMode.FitHeight Then
        ' In the non-scrolling modes a set only repaints; the stored offset is left as it is.
        Me.Invalidate()
        Exit Property
      End If
      If m_Image Is Nothing Then Exit Property
      Dim arg As New ScrollPosChangeEventArgs(Value)
      ' Handlers of ScrollPositionChanging may replace e.Position, and the replaced value is what
      ' gets clamped and stored.
      OnScrollPositionChanging(arg)
      Dim newScrollPos As Point = arg.Position
      ' This conversion runs once per assigned image, on the first set that gets this far. It
      ' copies the image at the screen's DPI and disposes the caller's image.
      If Not m_bConvertResolution Then
        'We do not differ with RawFormat, actually image in graphic format will be lost, but that is what we want
        Dim g As Graphics = Me.CreateGraphics
        ' The screen's resolution is copied onto a plain 32 bpp bitmap: Mono's libgdiplus crashes
        ' when it rotates the premultiplied bitmap that New Bitmap(width, height, g) gives.
        Dim bmp As New Bitmap(m_Image.Width, m_Image.Height)
        bmp.SetResolution(g.DpiX, g.DpiY)
        g.Dispose()
        g = Graphics.FromImage(bmp)
        g.DrawImage(m_Image, _
                 0, _
                 0, _
                 m_Image.Width, _
                 m_Image.Height)
        g.Dispose()
        m_Image.Dispose()
        m_Image = bmp
        m_bConvertResolution = True
      End If
      ' An axis that cannot scroll keeps its offset, which SetScrollBarState zeroes. Example:
      ' scaled width 1000 and display width 600 give a limit of 400, so -500 becomes -400 and 20
      ' becomes 0.
      If CanHScroll() Then
        m_ScrollPosition.X = newScrollPos.X
        If (m_ScrollPosition.X > 0) Then
          m_ScrollPosition.X = 0
        ElseIf (Math.Abs(m_ScrollPosition.X) > MaxScrollSize.Width) Then
          m_ScrollPosition.X = -MaxScrollSize.Width
        End If
      End If
      If CanVScroll() Then
        m_ScrollPosition.Y = newScrollPos.Y
        If (m_ScrollPosition.Y > 0) Then
          m_ScrollPosition.Y = 0
        ElseIf (Math.Abs(m_ScrollPosition.Y) > MaxScrollSize.Height) Then
          m_ScrollPosition.Y = -MaxScrollSize.Height
        End If
      End If
      SyncScrollBarValue()
      Me.Invalidate()
      ' The Changed event is sent the clamped offset inside a ScrollPosChangeEventArgs.
      OnScrollPositionChanged(New ScrollPosChangeEventArgs(m_ScrollPosition))
    End Set
  End Property
  Public Property EyeBallEnable() As Boolean
    Get
      Return (m_EyeBallEnable)
    End Get
    Set(ByVal Value As Boolean)
      m_EyeBallEnable = Value
    End Set
  End Property
  Public Property LButtonDragAction() As MouseDragAction
    Get
      Return m_LButtonDragAction
    End Get
    Set(ByVal Value As MouseDragAction)
      m_LButtonDragAction = Value
    End Set
  End Property

  Public Property DrawRectPen() As Pen
    Get
      Return m_DrawRectPen
    End Get
    Set(ByVal Value As Pen)
      m_DrawRectPen = Value
    End Set
  End Property

  Public Property FillRectBrush() As Brush
    Get
      Return m_FillRectBrush
    End Get
    Set(ByVal Value As Brush)
      m_FillRectBrush = Value
    End Set
  End Property

  Public Property DragRect() As Rectangle
    Get
      Return m_DragRect
    End Get
    Set(ByVal Value As Rectangle)
      m_DragRect = Value
    End Set
  End Property

  Public Sub Zoom(ByVal Scale As Single)
    If m_Image Is Nothing Then Exit Sub
    ' Zooming from a fit mode switches to Normal and starts from the fit scale last computed;
    ' Stretch is left unchanged and ignores the zoom.
    If m_DisplayMode = DisplayMode.FitWindow Or _
     m_DisplayMode = DisplayMode.FitWidth Or _
     m_DisplayMode = DisplayMode.FitHeight Then
      m_DisplayMode = DisplayMode.Normal
    End If
    If m_DisplayMode <> DisplayMode.Normal Then Exit Sub
    ScaleSize = New SizeF(Scale, Scale)
  End Sub

  Public Sub RotateFlip(ByVal rotateFlipType As RotateFlipType)
    If m_Image Is Nothing Then Exit Sub
    Dim refreshNeeded As Boolean = False
    Dim needSaveScroll As Point

    ' For the three pure rotations, the new offset is chosen so the same part of the image stays
    ' in view. Example for 180 degrees: display width 600, scaled width 1000 and X -100 give
    ' 600+100-1000 = -300. The view showed image pixels 100 to 700, which now lie at 300 to 900.
    If (rotateFlipType = Drawing.RotateFlipType.Rotate90FlipNone) Then
      needSaveScroll.Y = CInt((DisplaySize.Height / 2) - (DisplaySize.Width / 2) + ScrollPosition.X)
      needSaveScroll.X = CInt((DisplaySize.Height / 2) - ScrollPosition.Y + (DisplaySize.Width / 2) - (Image.Height * ScaleSize.Height))
      refreshNeeded = True
    ElseIf (rotateFlipType = Drawing.RotateFlipType.Rotate270FlipNone) Then
      needSaveScroll.X = CInt((DisplaySize.Width / 2) - (DisplaySize.Height / 2) + ScrollPosition.Y)
      needSaveScroll.Y = CInt((DisplaySize.Height / 2) - ScrollPosition.X + (DisplaySize.Width / 2) - (Image.Width * ScaleSize.Width))
      refreshNeeded = True
    ElseIf (rotateFlipType = Drawing.RotateFlipType.Rotate180FlipNone) Then
      needSaveScroll.X = CType((DisplaySize.Width - ScrollPosition.X - (Image.Width * ScaleSize.Width)), Integer)
      needSaveScroll.Y = CType((DisplaySize.Height - ScrollPosition.Y - (Image.Height * ScaleSize.Height)), Integer)
      refreshNeeded = True
    End If

    ' Flip types leave refreshNeeded False, so after them the view restarts at the top-left.
    m_Image.RotateFlip(rotateFlipType)

    ' The offset is reset and the bars are rebuilt for the rotated size before the saved offset is
    ' applied, so it is clamped against the new dimensions.
    ResetScroll()
    SetScrollBarState()

    If refreshNeeded AndAlso ((Me.DisplayMode = DisplayMode.Normal) Or _
                              (Me.DisplayMode = DisplayMode.FitHeight) Or _
                              (Me.DisplayMode = DisplayMode.FitWidth)) Then
      ScrollPosition = needSaveScroll
    End If

    Me.Invalidate()
  End Sub

  ''' <summary>
  ''' Adds a pixel delta to the current offset; ScrollBy(0,0) is used throughout to re-clamp and
  ''' resync after sizes change.
  ''' </summary>
  Public Sub ScrollBy(ByVal nHScrollPixels As Integer, ByVal nVScrollPixels As Integer)
    ScrollPosition = New Point(ScrollPosition.X + nHScrollPixels, ScrollPosition.Y + nVScrollPixels)
  End Sub

  Protected Overridable Sub OnScrollPositionChanging(ByVal e As ScrollPosChangeEventArgs)
    RaiseEvent ScrollPositionChanging(Me, e)
  End Sub
  Protected Overridable Sub OnScrollPositionChanged(ByVal e As EventArgs)
    RaiseEvent ScrollPositionChanged(Me, e)
  End Sub
  Protected Sub SetScrollBarState()
    ' Bars are hidden in FitWindow and Stretch and when there is no image.
    If Me.DisplayMode <> DisplayMode.Normal And Me.DisplayMode <> DisplayMode.FitHeight And Me.DisplayMode <> DisplayMode.FitWidth Then
      m_HScrollBar.Visible = False
      m_VScrollBar.Visible = False
      Exit Sub
    End If
    If m_Image Is Nothing Then
      m_HScrollBar.Visible = False
      m_VScrollBar.Visible = False
      Exit Sub
    End If
    ' With AutoScroll off the bars stay hidden, but their ranges are still set and scrolling by
    ' drag or wheel still works.
    If CanHScroll() And m_AutoScroll Then
      m_HScrollBar.Visible = True
    Else
      m_HScrollBar.Visible = False
    End If
    If CanVScroll() And m_AutoScroll Then
      m_VScrollBar.Visible = True
    Else
      m_VScrollBar.Visible = False
    End If
    If CanHScroll() Then
      ' Maximum is raised by LargeChange-1 because the largest Value a user can reach is
      ' Maximum-LargeChange+1. Example: a limit of 400 gives LargeChange 40 and Maximum 439, so
      ' the reachable top is 400.
      m_HScrollBar.Maximum = MaxScrollSize.Width
      m_HScrollBar.LargeChange = CType((MaxScrollSize.Width / 10), Integer)
      m_HScrollBar.Maximum += (m_HScrollBar.LargeChange - 1)
      m_HScrollBar.Minimum = 0
    Else
      ' An axis that no longer overflows is snapped back to zero offset.
      m_ScrollPosition.X = 0
    End If
    If CanVScroll() Then
      m_VScrollBar.Maximum = MaxScrollSize.Height
      m_VScrollBar.LargeChange = CType((MaxScrollSize.Height / 10), Integer)
      m_VScrollBar.Maximum += (m_VScrollBar.LargeChange - 1)
      m_VScrollBar.Minimum = 0
    Else
      m_ScrollPosition.Y = 0
    End If
    ScrollBy(0, 0)
  End Sub

  Protected Function CanScroll() As Boolean
    If (m_Image Is Nothing) Then Return False
    Return (CanHScroll() Or CanVScroll())
  End Function

  Protected Function CanHScroll() As Boolean
    If (m_Image Is Nothing) Then Return False
    ' Overflow is measured against the full control size, not DisplaySize.
    If (DisplayImageSize.Width > Me.Width) Then Return True
    Return False
  End Function

  Protected Function CanVScroll() As Boolean
    If (m_Image Is Nothing) Then Return False
    If (DisplayImageSize.Height > Me.Height) Then Return True
    Return False
  End Function

  Protected Sub ResetScroll()
    ScrollPosition = New Point(0, 0)
  End Sub

  Private Sub ShowFromStart()
    CalcFitScale()
    ResetScroll()
    SetScrollBarState()
    Me.Invalidate()
  End Sub

  ''' <summary>
  ''' In the fit modes m_ScaleSize is set to the scale that fits DisplaySize, so that scrolling uses
  ''' the scale really shown. Normal and Stretch keep the current scale.
  ''' </summary>
  Private Sub CalcFitScale()
    If m_Image Is Nothing Then Exit Sub
    Dim fitWidth As Single = CSng(DisplaySize.Width / m_Image.Width)
    Dim fitHeight As Single = CSng(DisplaySize.Height / m_Image.Height)
    Dim scale As Single
    Select Case m_DisplayMode
      Case DisplayMode.FitWindow
        scale = Math.Min(fitWidth, fitHeight)
      Case DisplayMode.FitWidth
        scale = fitWidth
      Case DisplayMode.FitHeight
        scale = fitHeight
      Case Else
        Exit Sub
    End Select
    If scale > 0 Then m_ScaleSize = New SizeF(scale, scale)
  End Sub

  Protected Function CalcDisplayMatrix() As Matrix
    ' The fit scale is recomputed on every paint so it follows the current DisplaySize.
    CalcFitScale()
    Dim result As New Matrix
    result.Scale(m_ScaleSize.Width, m_ScaleSize.Height)
    Return result
  End Function

  Private Sub SyncScrollBarValue()

    Try
      ' ScrollBar.Value throws ArgumentException outside its range. The handler then pins the bar
      ' to its reachable top when the offset is beyond it, or else to Minimum.
      If (m_VScrollBar.Visible) Then
        m_VScrollBar.Value = -(ScrollPosition.Y)
      End If
    Catch arg As ArgumentException
      If (Math.Abs(ScrollPosition.Y) > (m_VScrollBar.Maximum - (m_VScrollBar.LargeChange - 1))) Then
        m_VScrollBar.Value = (m_VScrollBar.Maximum - (m_VScrollBar.LargeChange - 1))
      Else
        m_VScrollBar.Value = m_VScrollBar.Minimum
      End If
    End Try
    Try
      If (m_HScrollBar.Visible) Then
        m_HScrollBar.Value = -(ScrollPosition.X)
      End If
    Catch arg As ArgumentException
      If Math.Abs(ScrollPosition.X) > (m_HScrollBar.Maximum - (m_HScrollBar.LargeChange - 1)) Then
        m_HScrollBar.Value = (m_HScrollBar.Maximum - (m_HScrollBar.LargeChange - 1))
      Else
        m_HScrollBar.Value = m_HScrollBar.Minimum
      End If
    End Try

  End Sub

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    If (m_Image Is Nothing) Then Exit Sub
    e.Graphics.Transform = CalcDisplayMatrix()
    ' The transform already scales by m_ScaleSize, so the offset is divided back into image
    ' pixels. Example: offset -200 at scale 2 is drawn at -100, which lands at -200 on screen.
    Dim newScrollPosition As Point = New Point(CInt(ScrollPosition.X / m_ScaleSize.Width), CInt(ScrollPosition.Y / m_ScaleSize.Height))
    e.Graphics.DrawImage(m_Image, newScrollPosition.X, newScrollPosition.Y, m_Image.Width, m_Image.Height)
    If Not m_DrawObject Is Nothing Then
      ' The overlay draws in image coordinates under the same transform. Its exceptions are
      ' swallowed so a failing overlay still leaves the image painted.
      Try
        m_DrawObject.Draw(e.Graphics, newScrollPosition)
      Catch ex As Exception
      End Try
    End If

  End Sub

  Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    MyBase.OnMouseDown(e)
    If e.Button = MouseButtons.Left Then
      m_MouseDownPosition.X = e.X
      m_MouseDownPosition.Y = e.Y
      ' Every left press starts a drag and clears DragRect, whatever the drag action is; only
      ' ScrollImage also shows the hand cursor.
      m_Draging = True
      m_DragRect = Rectangle.Empty
      If e.Button = MouseButtons.Left Then
        Select Case m_LButtonDragAction
          Case MouseDragAction.None
            Exit Sub
          Case MouseDragAction.DrawRect
            Exit Sub
          Case MouseDragAction.FillRect
            Exit Sub
          Case MouseDragAction.ScrollImage
            If (Me.DisplayMode = DisplayMode.Normal Or Me.DisplayMode = DisplayMode.FitWidth Or Me.DisplayMode = DisplayMode.FitHeight) And CanScroll() Then
              Cursor.Current = Cursors.Hand
            End If
        End Select
      End If
    End If
  End Sub

  Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
    MyBase.OnMouseMove(e)
    ' Moves only act between a left press and its release.
    If (m_Draging) Then
      OnMouseDrag(e)
    End If
  End Sub
  Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    MyBase.OnMouseUp(e)
    If e.Button = MouseButtons.Left Then
      m_Draging = False
    End If
  End Sub
  Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
    MyBase.OnResize(e)
    ' A resize can change the fit scale, which bars are needed, and the clamping limits, so all
    ' three are redone in this order.
    CalcFitScale()
    SetScrollBarState()
    ScrollBy(0, 0)
  End Sub
  Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
    MyBase.OnMouseWheel(e)
    If (Me.DisplayMode = DisplayMode.Normal) Or (Me.DisplayMode = DisplayMode.FitHeight) Or (Me.DisplayMode = DisplayMode.FitWidth) Then
      ' Wheel-up raises the offset toward zero, which reveals the top. Each notch moves a tenth of
      ' the vertical scroll range.
      If e.Delta > 0 Then
        Me.ScrollBy(0, CType((MaxScrollSize.Height / 10), Integer))
      Else
        Me.ScrollBy(0, -CType((MaxScrollSize.Height / 10), Integer))
      End If
    End If
  End Sub

  Private Sub m_VScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles m_VScrollBar.Scroll
    ' Bar values are non-negative, so they are negated back into offsets.
    ScrollPosition = New Point(ScrollPosition.X, -(CType(sender, ScrollBar).Value))
  End Sub

  Private Sub m_HScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles m_HScrollBar.Scroll
    ScrollPosition = New Point(-(CType(sender, ScrollBar).Value), ScrollPosition.Y)
  End Sub
  Protected Overridable Sub OnMouseDrag(ByVal e As System.Windows.Forms.MouseEventArgs)
    ' DragRect is kept normalized in control coordinates whichever corner the drag started from.
    m_DragRect = Rectangle.FromLTRB(Math.Min(e.X, m_MouseDownPosition.X), _
                                  Math.Min(e.Y, m_MouseDownPosition.Y), _
                                  Math.Max(e.X, m_MouseDownPosition.X), _
                                  Math.Max(e.Y, m_MouseDownPosition.Y))
    Select Case m_LButtonDragAction
      Case MouseDragAction.None
      Case MouseDragAction.DrawRect
      Case MouseDragAction.FillRect
      Case MouseDragAction.ScrollImage
        Cursor.Current = Cursors.Hand
        ' The anchor is moved after each step, so each move scrolls only by its own delta.
        ' Example: pressing at (100,100) and moving to (90,100) scrolls by (-10,0), so the image
        ' follows the pointer left.
        ScrollBy(e.X - m_MouseDownPosition.X, e.Y - m_MouseDownPosition.Y)
        m_MouseDownPosition.X = e.X
        m_MouseDownPosition.Y = e.Y
    End Select
  End Sub
End Class

End Namespace
