Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' What the Timber Creation dialog's handlers share. It lives for the whole session, so the last
''' selection and its count are still there when the dialog is opened again.
''' </summary>
Public Module SelectionState
    ''' <summary>The last selection; it starts as the implied one, which is not OK while nothing is selected.</summary>
    Public SelectionResult As PromptSelectionResult =
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SelectImplied()
    Public ObjectCount As Integer
    ''' <summary>Closed profiles processed in this session, for the demo limit.</summary>
    Public PolyCount As Integer
    Public BooleanPromptAxis As Boolean
    Public BooleanAdditionalProperties As Boolean
    Public BooleanErase2DObjects As Boolean
    Public BooleanInheritLayer As Boolean
    Public DoubleExtrusionDepth As Double
End Module
