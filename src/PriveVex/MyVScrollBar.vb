' Vertical scroll bar that is made non-selectable, so it cannot receive focus.
Namespace PriveVex
Partial Public Class MyVScrollBar

  Public Sub New()
    MyBase.New()
    InitializeComponent()
    SetStyle(ControlStyles.Selectable, False)
  End Sub

End Class
End Namespace
