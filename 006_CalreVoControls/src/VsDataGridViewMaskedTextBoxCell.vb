''' <summary>
''' Text cell of a VsDataGridViewMaskedTextBoxColumn, edited through a
''' VsDataGridViewMaskedTextBoxEditingControl that takes the cell's mask and prompt settings.
''' </summary>
Public Class VsDataGridViewMaskedTextBoxCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Passed to the editor's Mask on each edit; every cell starts with an empty mask until one is
    ''' set.
    ''' </summary>
    Private m_Mask As String = String.Empty
    Private m_PromptChar As Char = "_"c
    ''' <summary>
    ''' InitializeEditingControl treats NotSet like True: only False drops the prompt characters
    ''' from the text.
    ''' </summary>
    Private m_IncludePrompt As DataGridViewTriState = DataGridViewTriState.NotSet
    Private m_IncludeLiterals As DataGridViewTriState = DataGridViewTriState.NotSet
    ''' <summary>
    ''' Stays Nothing unless set; it is copied to the editor as is.
    ''' </summary>
    Private m_ValidatingType As Type

    Public Property Mask() As String
        Get
            Return m_Mask
        End Get
        Set(ByVal value As String)
            m_Mask = value
        End Set
    End Property

    Public Property PromptChar() As Char
        Get
            Return m_PromptChar
        End Get
        Set(ByVal value As Char)
            m_PromptChar = value
        End Set
    End Property

    Public Property IncludePrompt() As DataGridViewTriState
        Get
            Return m_IncludePrompt
        End Get
        Set(ByVal value As DataGridViewTriState)
            m_IncludePrompt = value
        End Set
    End Property

    Public Property IncludeLiterals() As DataGridViewTriState
        Get
            Return m_IncludeLiterals
        End Get
        Set(ByVal value As DataGridViewTriState)
            m_IncludeLiterals = value
        End Set
    End Property

    Public Property ValidatingType() As Type
        Get
            Return m_ValidatingType
        End Get
        Set(ByVal value As Type)
            m_ValidatingType = value
        End Set
    End Property

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(VsDataGridViewMaskedTextBoxEditingControl)
        End Get
    End Property

    Public Overrides Function Clone() As Object
        ' The CType relies on MyBase.Clone creating an object of this same type; the fields are
        ' then copied so that cells the grid clones, such as those of new rows, keep the mask
        ' settings instead of the defaults.
        Dim l_Clone As VsDataGridViewMaskedTextBoxCell = CType(MyBase.Clone(), VsDataGridViewMaskedTextBoxCell)
        l_Clone.m_Mask = m_Mask
        l_Clone.m_PromptChar = m_PromptChar
        l_Clone.m_IncludePrompt = m_IncludePrompt
        l_Clone.m_IncludeLiterals = m_IncludeLiterals
        l_Clone.m_ValidatingType = m_ValidatingType
        Return l_Clone
    End Function

    ''' <summary>
    ''' Gives the editor the cell's mask and prompt; the text it returns keeps the prompt and
    ''' literal characters as IncludePrompt and IncludeLiterals say (NotSet keeps them).
    ''' </summary>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim ctl As VsDataGridViewMaskedTextBoxEditingControl = TryCast(DataGridView.EditingControl, VsDataGridViewMaskedTextBoxEditingControl)
        ' Another kind of editor gets none of the mask settings.
        If ctl Is Nothing Then Exit Sub

        ctl.Mask = m_Mask
        ctl.PromptChar = m_PromptChar
        ctl.ValidatingType = m_ValidatingType
        ' Each pair of settings gives one format: False and False excludes both, prompt False
        ' alone keeps only literals, literals False alone keeps only the prompt, and any other
        ' pair keeps both.
        If m_IncludePrompt = DataGridViewTriState.False Then
            If m_IncludeLiterals = DataGridViewTriState.False Then
                ctl.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
            Else
                ctl.TextMaskFormat = MaskFormat.IncludeLiterals
            End If
        ElseIf m_IncludeLiterals = DataGridViewTriState.False Then
            ctl.TextMaskFormat = MaskFormat.IncludePrompt
        Else
            ctl.TextMaskFormat = MaskFormat.IncludePromptAndLiterals
        End If
        ' The text is set only after the mask and format, so it is laid into the mask the cell
        ' defines.
        If initialFormattedValue Is Nothing Then
            ctl.Text = String.Empty
        Else
            ctl.Text = initialFormattedValue.ToString()
        End If
    End Sub
End Class
