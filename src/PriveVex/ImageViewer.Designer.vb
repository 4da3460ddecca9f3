Namespace PriveVex
Partial Class ImageViewer
  Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

  'UserControl overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components) Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Friend WithEvents m_VScrollBar As PriveVex.MyVScrollBar
  Friend WithEvents m_HScrollBar As PriveVex.MyHScrollBar
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.m_HScrollBar = New PriveVex.MyHScrollBar
    Me.m_VScrollBar = New PriveVex.MyVScrollBar
    Me.SuspendLayout()
    '
    'm_HScrollBar
    '
    Me.m_HScrollBar.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.m_HScrollBar.Location = New System.Drawing.Point(0, 426)
    Me.m_HScrollBar.Name = "m_HScrollBar"
    Me.m_HScrollBar.Size = New System.Drawing.Size(522, 14)
    Me.m_HScrollBar.TabIndex = 0
    Me.m_HScrollBar.Visible = False
    '
    'm_VScrollBar
    '
    Me.m_VScrollBar.Dock = System.Windows.Forms.DockStyle.Right
    Me.m_VScrollBar.Location = New System.Drawing.Point(522, 0)
    Me.m_VScrollBar.Name = "m_VScrollBar"
    Me.m_VScrollBar.Size = New System.Drawing.Size(14, 440)
    Me.m_VScrollBar.TabIndex = 1
    Me.m_VScrollBar.Visible = False
    '
    'ImageViewer
    '
    Me.Controls.Add(Me.m_HScrollBar)
    Me.Controls.Add(Me.m_VScrollBar)
    Me.Name = "ImageViewer"
    Me.Size = New System.Drawing.Size(536, 440)
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
End Namespace
