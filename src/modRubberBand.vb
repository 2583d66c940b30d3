''' <summary>
''' Holds shared, module-wide state for a rubber-band drag: the start and end corners, a position
''' and size, a dragging flag, and a separate rectangle.
''' </summary>
Module modRubberBand

    Public Structure RubberBand_Struct
        Dim X_start As Integer
        Dim Y_start As Integer
        Dim X_end As Integer
        Dim Y_end As Integer
        Dim x As Integer
        Dim y As Integer
        Dim width As Integer
        Dim height As Integer
        Dim blnDragging As Boolean
    End Structure

    Public RubberBand As RubberBand_Struct
    Public RubberBandRectangle As Rectangle

End Module
