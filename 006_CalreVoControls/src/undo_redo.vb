' Records single cell edits for undo and redo, and paints a text column that highlights repeated
' text from the rows directly above and below. The column's Paint override stores the row's
' foreground brush and the lowercased text of both neighbouring rows. Draw then uses that stored
' state to choose colours, so Paint must run for a row before Draw draws it.
Option Explicit On
Option Strict On

Public Class VSDataGridViewUndoRedoModification
  Private mi_Column As Integer
  Private mi_Row As Integer
  Private m_ValueBefore As Object
  Private m_ValueAfter As Object
  ''' <summary>
  ''' An empty modification uses -1 for both column and row; ValueAfter stays Nothing until it is
  ''' set.
  ''' </summary>
  Public Sub New()
    mi_Column = -1
    mi_Row = -1
    m_ValueBefore = Nothing
  End Sub
  ''' <summary>
  ''' Only the before-value is taken here; callers set ValueAfter separately once the new value is
  ''' known.
  ''' </summary>
  Public Sub New(ByVal p_intColumn As Integer, ByVal p_intRow As Integer, ByVal p_oValue As Object)
    mi_Column = p_intColumn
    mi_Row = p_intRow
    m_ValueBefore = p_oValue
  End Sub
  Public Property Column() As Integer
    Get
      Return mi_Column
    End Get
    Set(ByVal Value As Integer)
      mi_Column = Value
    End Set
  End Property
  Public Property Row() As Integer
    Get
      Return mi_Row
    End Get
    Set(ByVal Value As Integer)
      mi_Row = Value
    End Set
  End Property
  Public Property ValueBefore() As Object
    Get
      Return m_ValueBefore
    End Get
    Set(ByVal Value As Object)
      m_ValueBefore = Value
    End Set
  End Property
  Public Property ValueAfter() As Object
    Get
      Return m_ValueAfter
    End Get
    Set(ByVal Value As Object)
      m_ValueAfter = Value
    End Set
  End Property
End Class
Public Class VSDataGridColorTextBoxColumn
  Inherits VSDataGridTextBoxColumn
  Private ms_AboveText As String
  Private ms_BelowText As String
  ''' <summary>
  ''' Holds a clone of the brush passed to the most recent Paint call; Draw compares its colour
  ''' against the brush of the cell being drawn.
  ''' </summary>
  Private md_OriginalFore As Brush
  Private md_DifferenceFore As Brush = New SolidBrush(Color.Red)
  Private md_SameFore As Brush = New SolidBrush(Color.Green)
  Public Sub New(ByVal Table As Integer, ByVal Column As Integer)
    MyBase.New(Table, Column)
  End Sub
  Public Sub New(ByVal p_ColumnIndex As Integer)
    MyBase.New(p_ColumnIndex)
  End Sub
  ''' <summary>
  ''' Releases the stored clone and the red and green brushes used for highlighting.
  ''' </summary>
  Public Overloads Sub Dispose()
    If Not md_OriginalFore Is Nothing Then
      md_OriginalFore.Dispose()
    End If
    md_DifferenceFore.Dispose()
    md_SameFore.Dispose()
  End Sub
  ''' <summary>
  ''' Before the base class paints, this captures the row's brush and its neighbours' text. The
  ''' first row gets empty above-text and the last row, judged by the grid's m_RowCount, gets empty
  ''' below-text.
  ''' </summary>
  Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backbrush As System.Drawing.Brush, ByVal forebrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
    If Not md_OriginalFore Is Nothing Then
      md_OriginalFore.Dispose()
    End If
    ' A clone is stored and the previous one disposed, so only one copy is held across repeated
    ' paints.
    md_OriginalFore = CType(forebrush.Clone, Brush)
    If rowNum = 0 Then
      ms_AboveText = ""
    Else
      ms_AboveText = Me.GetColumnValueAtRow(source, rowNum - 1).ToString.ToLower
    End If
    If rowNum = CType(DataGridTableStyle.DataGrid, VSDataGrid).m_RowCount - 1 Then
      ms_BelowText = ""
    Else
      ms_BelowText = Me.GetColumnValueAtRow(source, rowNum + 1).ToString.ToLower
    End If
    MyBase.Paint(g, bounds, source, rowNum, backbrush, forebrush, alignToRight)
  End Sub
  Friend Sub Draw(ByVal g As Graphics, ByVal e As VSFormatCellEventArgs, ByVal r As Rectangle, ByVal value As Object)
    g.FillRectangle(e.BackBrush, r)
    If _ValueVisible Then
      If e.ValueVisible Then
        ' When DBNull display is enabled, a null value is drawn as a single fixed character
        ' instead of its text.
        If _DBNullVisible AndAlso IsDBNull(value) Then
          g.DrawString(ChrW(255).ToString, e.TextFont, e.ForeBrush, r, _StringFormat)
        Else
          Dim s As String = value.ToString

          Dim p1 As Pen = New Pen(e.ForeBrush)
          Dim p2 As Pen = New Pen(md_OriginalFore)
          ' A foreground colour that differs from the one Paint stored means the cell is already
          ' styled differently, so its text is drawn plainly with no highlighting.
          If Not p1.Color = p2.Color Then
            g.DrawString(s, e.TextFont, e.ForeBrush, r, _StringFormat)
            p1.Dispose()
            p2.Dispose()
            Return
          Else
            p1.Dispose()
            p2.Dispose()
          End If
          ' If the whole cell matches either neighbour, ignoring case, the entire text is drawn in
          ' red.
          If String.Compare(s, ms_BelowText, True) = 0 OrElse _
          String.Compare(s, ms_AboveText, True) = 0 Then
            g.DrawString(s, e.TextFont, md_DifferenceFore, r, _StringFormat)
          Else
            Dim s_Words As List(Of String) = New List(Of String)
            Dim s_WordsMain As List(Of String) = New List(Of String)
            Dim w As String
            Dim tb As Boolean = False
            Dim wd As Single
            For Each w In s.Replace(ChrW(13), " ").Split(New Char() {" "c})
              ' Every word of the cell is kept so that all of it is drawn; neighbour words of one
              ' character or less are ignored below, so short words are never shown in green.
              s_Words.Add(w)
            Next
            ' Neighbour texts are already lowercased by Paint, so later lookups lowercase the
            ' cell's words to match them.
            For Each w In ms_BelowText.Replace(ChrW(13), " ").Split(New Char() {" "c})
              If w.Trim.Length > 1 Then
                s_WordsMain.Add(w)
              End If
            Next
            For Each w In ms_AboveText.Replace(ChrW(13), " ").Split(New Char() {" "c})
              If w.Trim.Length > 1 Then
                s_WordsMain.Add(w)
              End If
            Next
            ' Word-by-word drawing runs only when at least one cell word also appears in a
            ' neighbour.
            For Each w In s_Words
              If s_WordsMain.Contains(w.ToLower) Then
                tb = True
                Exit For
              End If
            Next
            If Not tb Then
              g.DrawString(s, e.TextFont, e.ForeBrush, r, _StringFormat)
            Else
              ' Each piece is drawn at an offset equal to the floored width of the previous piece.
              ' For example, with cell "red apple" and above-row "Green Apple", "red" is drawn in
              ' the normal colour, then " apple" is drawn in green just after it.
              w = ""
              For i As Integer = 0 To s_Words.Count - 1
                If i = 0 Then
                  w = s_Words.Item(i)
                Else
                  wd = g.MeasureString(w, e.TextFont).Width
                  r.X += CType(Math.Floor(wd), Int32)
                  r.Width -= CType(Math.Floor(wd), Int32)
                  ' Drawing stops once the remaining width is used up, so words that would fall
                  ' outside the cell are not drawn.
                  If r.Width <= 0 Then
                    Exit For
                  End If
                  If s_Words.Item(i).StartsWith(ChrW(13)) Then
                    w = s_Words.Item(i)
                  Else
                    w = " " & s_Words.Item(i)
                  End If
                End If
                If s_WordsMain.Contains(s_Words.Item(i).ToLower) Then
                  g.DrawString(w, e.TextFont, md_SameFore, r, _StringFormat)
                Else
                  g.DrawString(w, e.TextFont, e.ForeBrush, r, _StringFormat)
                End If
              Next
            End If
          End If
        End If
      End If
    End If
  End Sub
End Class
