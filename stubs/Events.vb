' Stand-in for the grid control's event classes, each with the fields Form1 reads and writes. A
' device context in hDC is a real one, from Graphics.GetHdc.
Namespace AxFPSpreadADO

    ''' <summary>
    ''' Each class here has only a parameterless constructor, so callers set the fields one by one.
    ''' The wrapper classes that aximp generates for an ActiveX control's events also take every
    ''' field as a constructor argument.
    ''' </summary>
    Public Class _DSpreadEvents_SheetChangingEvent
        Public newSheet As Integer
    End Class

    Public Class _DSpreadEvents_QueryDataEvent
        Public row As Integer
        Public rowsNeeded As Integer
        Public rowsLoaded As Integer
    End Class

    Public Class _DSpreadEvents_VirtualClearDataEvent
    End Class

    Public Class _DSpreadEvents_CustomFunctionEvent
        Public functionName As String
        Public status As ValueStatusConstants
    End Class

    ''' <summary>
    ''' An owner-drawn cell; its edges are in twips.
    ''' </summary>
    Public Class _DSpreadEvents_DrawItemEvent
        Public hDC As Long
        Public col As Integer
        Public row As Integer
        Public style As Integer
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Class

    ''' <summary>
    ''' A custom cell to paint; its edges are in pixels.
    ''' </summary>
    Public Class _DSpreadEvents_CTPaintCellEvent
        Public name As String
        Public hDC As Long
        Public cellLeft As Integer
        Public cellTop As Integer
        Public cellRight As Integer
        Public cellBottom As Integer
        Public value As Object
        Public appearance As CTAppearance
        Public handled As Boolean
    End Class

    Public Class _DSpreadEvents_CTIsReservedLocationEvent
        Public name As String
        Public cellTop As Integer
        Public cellRight As Integer
        Public cellBottom As Integer
        Public x As Integer
        Public y As Integer
        Public reservedCursorId As Integer
    End Class

    Public Class _DSpreadEvents_CTGetReservedCursorEvent
        Public reservedCursorId As Integer
        Public reservedCursor As Long
    End Class

    Public Class _DSpreadEvents_CTCreateEditorControlEvent
        Public name As String
        Public editorControl As Control
    End Class

    Public Class _DSpreadEvents_CTCreateRendererControlEvent
    End Class

    Public Class _DSpreadEvents_CTInitializeControlEvent
    End Class

    Public Class _DSpreadEvents_CTSetValueEvent
        Public name As String
        Public value As Object
        Public handled As Boolean
    End Class

    Public Class _DSpreadEvents_CTGetPreferredSizeEvent
        Public name As String
        Public preferredWidth As Integer
        Public preferredHeight As Integer
    End Class

    Public Class _DSpreadEvents_CTStartEditingEvent
        Public name As String
        Public msg As Integer
        Public lParam As Integer
        Public handled As Boolean
    End Class

    Public Class _DSpreadEvents_CTStopEditingEvent
        Public name As String
        Public cancel As Boolean
    End Class

    Public Class _DSpreadEvents_CTGetEditorValueEvent
        Public name As String
        Public value As Object
    End Class

End Namespace
