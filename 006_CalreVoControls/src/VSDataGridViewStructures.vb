''' <summary>
''' Small value types VSDataGridView keeps its selection in.
''' </summary>

''' <summary>Row and column of one cell.</summary>
Public Structure sDataGridViewCellCoordinate
    Public Row As Integer
    Public Column As Integer
End Structure

''' <summary>The kind of the last selection and the cell it started from (its anchor).</summary>
Public Structure sDataGridViewLastSelection
    Public Type As eDataGridViewTypeSelection
    Public Reference As sDataGridViewCellCoordinate
End Structure
