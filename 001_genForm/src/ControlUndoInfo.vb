''' <summary>
''' One move or resize of a preview control, pushed on XmlToFormGenerator's undo stack so Ctrl+Z
''' can put the control back at OldBounds.
''' </summary>
Public Class ControlUndoInfo
    Public Target As Control
    Public OldBounds As Rectangle
    Public NewBounds As Rectangle
End Class
