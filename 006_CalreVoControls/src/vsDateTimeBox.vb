' Implements a composite date/time input control built from two designer-created text boxes, one
' for the date and one for the time. Around them it paints a label, an optional day name and two
' buttons. The value is held in m_CurrentDate, with Msg_NullDate meaning empty. Typed text passes
' the KeyPress filters, is parsed by ValiderSaisie when a box is left, validated, or Enter is
' pressed, and is stored through SetDate, which rewrites both boxes via Display_DateBoxValue. The
' calendar button opens a modal VSPickerCalendar on mouse release, and the time button opens a
' context menu of time slots that is rebuilt on every opening. Layout is recomputed in OnPaint
' each time, and BindData maps database nulls to and from Msg_NullDate.
Imports System.ComponentModel

Public Class VSDateTimeBox

#Region " Private constants "

  ''' <summary>
  ''' Shared by every VSDateTimeBox instance, so setting Msg_IncorrectValue, Msg_IncorrectTime or
  ''' Msg_MinMax on one control changes the text for all of them; while a message is empty,
  ''' DisplayErrorMessage falls back to the resource texts.
  ''' </summary>
  Private Shared m_MsgIncorrectDate As String = ""
  Private Shared m_MsgIncorrectTime As String = ""
  Private Shared m_MsgMinMax As String = ""
  ''' <summary>
  ''' Sentinel for "no value": m_CurrentDate holds it when the box is empty, the BoxDate setter
  ''' skips range clamping for it, and the binding handlers map it to and from DBNull. It is the
  ''' same day as the lowest allowed MinDate, so a real value on that day cannot be told apart from
  ''' an empty one.
  ''' </summary>
  Private Const Msg_NullDate As Date = #1/1/1900#

#End Region

#Region " Private members "

  ' Mgr couleurs
  Private m_ColorManager As VSColorManager

  ' Format et types de données
  Private m_DateTimeFormat As System.Globalization.DateTimeFormatInfo    ' Format date/heure
  ''' <summary>
  ''' The one stored value; the text boxes are always rewritten from it by Display_DateBoxValue, and
  ''' in Time mode the time is kept on whatever date part is already stored, the Msg_NullDate day
  ''' when empty.
  ''' </summary>
  Private m_CurrentDate As System.DateTime                               ' Valeur actuelle
  Private m_DataValueType As eDateTimeBoxDataType                        ' Type de données
  Private m_DateFormat As String                                         ' Format de la date
  Private m_TimeFormat As String                                         ' Format de l'heure
  Private m_DateTimeFormat2 As String                                    ' Format date/heure
  ''' <summary>
  ''' Built in InitialiseTypeFormat from a resource pattern; GetMinutes reads its named groups Heure
  ''' and HeureMin, so the pattern has to define both.
  ''' </summary>
  Private m_re As System.Text.RegularExpressions.Regex                   ' regex pour la validation de la saisie de l'heure


  'Left position
  Private m_BoxLeft As Integer = -1                                      ' position gauche de la partie 'boite' du controle
  'Largeur
  Private m_BoxWidth As Integer = 80                                     ' largeur de la partie 'Date'
  Private m_TimeBoxWidth As Integer = 36                                 ' largeur de la partie 'Heure'
  ' Libellé
  Private m_LabelText As String = ""                                     ' texte du libellé devant la boite
  Private m_LabelAlignment As StringAlignment                            ' Alignement du libellé
  ' Draw members
  Private m_LabelStringFormat As System.Drawing.StringFormat
  Private m_LabelUnderLine As Boolean = True                             ' Souligner le libellé
  Private m_LabelFont As Font                                            ' Fonte du libellé

  ' Propriétés de couleurs
  Private m_PropBoxBackColor As Color                ' Couleur d'arrière-plan de la boite
  Private m_PropBoxForeColor As Color                ' Couleur du texte de la boite
  Private m_PropBoxRoBackColor As Color              ' Couleur d'arrière-plan de la boite en R.O
  Private m_PropBoxRoForeColor As Color              ' Couleur du texte de la boite en R.O
  Private m_PropLeftTextForeColor As Color           ' Couleur du libellé de date
  Private m_PropLineColor As Color                   ' Couleur de la ligne de séparation 3D

  ' Private members specifics to DatePicker
  Private m_CalendarCtl As VSPickerCalendar          ' Calendar instance
  Private m_CalButtonsVisible As Boolean = False      ' Indique si les boutons du calendar sont visibles
  Private m_CalendarDropped As Boolean = False       ' Indique si le calendrier est déroulé
  Private m_CalBackColor As System.Drawing.Color     ' Couleur d'arrière-plan du calendrier
  Private m_CalTextColor As System.Drawing.Color      ' Couleur du texte dans le calendrier
  Private m_CalTitleBackColor As System.Drawing.Color ' Couleur d'arrière-plan du titre dans le calendrier
  Private m_CalTitleFgColor As System.Drawing.Color   ' Couleur du texte du titre dans le calendrier
  Private m_CalTrailingFgColor As System.Drawing.Color ' Couleur du texte des jours qui n'appartiennent pas au mois courant
  Private m_CalShowWeekNumbers As Boolean            ' Affichage des numéros de semaine
  ''' <summary>
  ''' False means the button images must be loaded again: OnPaint then calls Resources_Setup, which
  ''' sets it back to True. BoxDataType clears it because which images are needed depends on the
  ''' mode.
  ''' </summary>
  Private m_ControlInitialized As Boolean = False

  ' Private members for butons
  Private m_BtnCalImage As System.Drawing.Image      ' Image du bouton du calendar
  ''' <summary>
  ''' Client-area rectangles of the two buttons. Size and Y come from GetButtonSizes and X from
  ''' DrawButtons, so they are only meaningful after a paint; the mouse handlers hit-test against
  ''' them.
  ''' </summary>
  Private m_BtnCalRect As System.Drawing.Rectangle   ' Bouton du calendar
  Private m_BtnCalHighlight As Boolean = False       ' Bouton du calendar sélectionné
  Private m_BtnTimeImage As System.Drawing.Image     ' Image du bouton du time picker
  Private m_BtnTimeRect As System.Drawing.Rectangle  ' Bouton du time picker
  Private m_BtnTimeHighlight As Boolean = False      ' Bouton du time picker sélectionné

  ' Private members for text
  Private m_TimeBtnVisible As Boolean = True         ' Affichage du bouton picker time
  Private m_HasDateNameTxt As Boolean = False        ' Affichage du nom de la date
  Private m_DateNameTxt As String = ""

  ' Limites
  Private m_MinDate As Date
  Private m_MaxDate As Date

  ' Plages horaire de sélection de l'heure
  Private m_TimesPoolList As List( Of VSTimeSlot ) = New List( Of VSTimeSlot )
  ''' <summary>
  ''' Step in minutes between entries of the time menu; SetupTimeDropDown turns it into TimeSpan(0,
  ''' m_Creneau, 0).
  ''' </summary>
  Private m_Creneau As Int16 = 30
  ''' <summary>
  ''' First and last entries of the time menu, recorded by DropDownTimeOpening so the mouse-wheel
  ''' handler can stop scrolling at either end.
  ''' </summary>
  Private m_MnuTimePoolStartItem As ToolStripMenuItem
  Private m_MnuTimePoolEndItem As ToolStripMenuItem
  ''' <summary>
  ''' Entry at or just before the typed time, and the number of entries after it; CtxDropdown_Show
  ''' uses both to preselect and scroll the menu.
  ''' </summary>
  Private m_MnuTimePoolCurrentItem As ToolStripItem
  Private m_MnuTimesCountUnder As Integer = 0

  '
  Private m_HDPIWidthRatio As Single = 1
  Private m_HDPIHeightRatio As Single = 1

  Private m_SelectOnFocus As Boolean
  Private m_BtnDateBinder As Binding

  ' Interval between the first box and the second one
  Private m_Box2Left As Integer
  ''' <summary>
  ''' Optional placement of the time box in DateTime mode: a positive m_Box2Left fixes its left
  ''' edge, otherwise a positive m_Box2Middle offsets it; ClassInitialize sets both to -1, which
  ''' means automatic.
  ''' </summary>
  Private m_Box2Middle As Integer

#End Region

#Region " Constructor "

  ''' <summary>
  ''' InitializeComponent has to run before ClassInitialize, which already sets colours, visibility
  ''' and text on the designer-created m_TextBox_Date and m_TextBox_Time.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Class intialization
    ClassInitialize()
  End Sub


#End Region

#Region " Public Properties "

  ''' <summary>
  ''' Hidden from the designer and read-only: returns only the date box text, without the time part;
  ''' the value itself is set through BoxDate.
  ''' </summary>
  <System.ComponentModel.Browsable( False ), System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )>
  Public Shadows ReadOnly Property Text() As String
    Get
      Return Me.m_TextBox_Date.Text
    End Get
  End Property

  <System.ComponentModel.Browsable( False ), System.ComponentModel.DefaultValue( GetType( Date ), "#01/01/1900#" )>
  Public Property BoxDate As Date
    Get
      Return m_CurrentDate
    End Get
    Set( ByVal Value As Date )
      ' Values outside MinDate..MaxDate are clamped rather than rejected, and no DateChanged is
      ' raised here, unlike SetDate. Msg_NullDate bypasses clamping so an empty value can be
      ' assigned, including by the Binding from BindData, which targets this property.
      If Value <> Msg_NullDate Then
        If Value < m_MinDate Then
          Value = m_MinDate
        ElseIf Value > m_MaxDate Then
          Value = m_MaxDate
        End If
      End If

      m_CurrentDate = Value
      Display_DateBoxValue
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( GetType( eDateTimeBoxDataType ), "Date" ), _
   System.ComponentModel.Description( "Type de données de la valeur contenue dans ce controle." )>
  Public Property BoxDataType() As eDateTimeBoxDataType
    Get
      Return m_DataValueType
    End Get
    Set( ByVal Value As eDateTimeBoxDataType )
      ' Reloading the formats, redisplaying and clearing m_ControlInitialized together make the
      ' next paint show or hide each text box and load only the button images the new mode needs.
      m_DataValueType = Value

      InitialiseTypeFormat
      Display_DateBoxValue
      m_ControlInitialized = False
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( GetType( Date ), "#01/01/1900#" ), _
   System.ComponentModel.Description( "Valeur minimale autorisée en saisie." )>
  Public Property MinDate() As Date
    Get
      Return m_MinDate
    End Get
    Set( ByVal Value As Date )
      ' A value below the floor is replaced by the floor and MaxDate is left as is; otherwise
      ' MaxDate is pushed up when needed so MinDate never exceeds it. The stored m_CurrentDate is
      ' not re-clamped.
      If Value < #1/1/1900# Then
        m_MinDate = #1/1/1900#
      Else
        m_MinDate = Value
        If m_MaxDate < Value Then
          m_MaxDate = Value
        End If
      End If
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( GetType( Date ), "#12/31/2999#" ), _
   System.ComponentModel.Description( "Valeur maximale autorisée en saisie." )>
  Public Property MaxDate() As Date
    Get
      Return m_MaxDate
    End Get
    Set( ByVal Value As Date )
      ' Mirror of MinDate: the ceiling caps the value, and a lower MaxDate drags MinDate down with
      ' it so the range stays non-empty.
      If Value > #12/31/2999# Then
        m_MaxDate = #12/31/2999#
      Else
        m_MaxDate = Value
        If m_MinDate > Value Then
          m_MinDate = Value
        End If
      End If
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( GetType( BorderStyle ), "FixedSingle" ), _
   System.ComponentModel.Description( "Style de la bordure du controle." )>
  Public Shadows Property BorderStyle() As BorderStyle
    Get
      Return Me.m_TextBox_Date.BorderStyle
    End Get
    Set( ByVal Value As BorderStyle )
      ' Only the date box receives the border style; the time box keeps its own.
      Me.m_TextBox_Date.BorderStyle = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( GetType( HorizontalAlignment ), "Left" ), _
   System.ComponentModel.Description( "Alignement horizontal de la partie date." )>
  Public Shadows Property TextAlign() As HorizontalAlignment
    Get
      Return Me.m_TextBox_Date.TextAlign
    End Get
    Set( ByVal Value As HorizontalAlignment )
      ' Applies to the date box only.
      Me.m_TextBox_Date.TextAlign = Value
      Me.Invalidate
    End Set
  End Property

#Region " Props Libellé "

  <System.ComponentModel.Category( "Libellé" ), _
   System.ComponentModel.Localizable( True ), _
   System.ComponentModel.DefaultValue( "" ), _
   System.ComponentModel.Description( "Texte du libellé devant la boite de saisie de la valeur." )>
  Public Property LabelText() As String
    Get
      Return m_LabelText
    End Get
    Set( ByVal Value As String )
      ' Also used as the caption of the message boxes shown by DisplayErrorMessage.
      m_LabelText = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Libellé" ), _
   System.ComponentModel.DefaultValue( "" ), _
   System.ComponentModel.Description( "Fonte du libellé." )>
  Public Property LabelFont As Font
    Get
      Return m_LabelFont
    End Get
    Set( ByVal Value As Font )
      ' Whatever font is held here when the control is disposed is disposed by the Disposed
      ' handler.
      m_LabelFont = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Libellé" ), _
   System.ComponentModel.DefaultValue( True ), _
   System.ComponentModel.Description( "Indique si le libellé doit être souligné." )>
  Public Property LabelUnderLine() As Boolean
    Get
      Return m_LabelUnderLine
    End Get
    Set( ByVal Value As Boolean )
      m_LabelUnderLine = Value
      Me.Invalidate
    End Set
  End Property

#End Region

#Region " Props BoxPart "

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( -1 ), _
   System.ComponentModel.Description( "Position gauche de la partie 'boite' du controle." )>
  Public Property BoxLeft() As Integer
    Get
      Return m_BoxLeft
    End Get
    Set( ByVal Value As Integer )
      ' -1 selects automatic placement in GetBlockSizes, where boxes and buttons are packed
      ' against the right edge; a value from 0 up is a fixed left edge in design pixels,
      ' multiplied by m_HDPIWidthRatio at layout time.
      m_BoxLeft = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.Localizable( True ), _
   System.ComponentModel.DefaultValue( 80 ), _
   System.ComponentModel.Description( "Largeur de la partie 'date' du controle." )>
  Public Property BoxWidth() As Integer
    Get
      Return m_BoxWidth
    End Get
    Set( ByVal Value As Integer )
      ' Design-time pixels; GetBlockSizes and DrawButtons scale it by m_HDPIWidthRatio, so 80
      ' becomes 120 on a form scaled to 144 DPI.
      m_BoxWidth = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.Localizable( True ), _
   System.ComponentModel.DefaultValue( 36 ), _
   System.ComponentModel.Description( "Largeur de la partie 'heure' du controle." )>
  Public Property TimeBoxWidth() As Integer
    Get
      Return m_TimeBoxWidth
    End Get
    Set( ByVal Value As Integer )
      m_TimeBoxWidth = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Libellé" ), _
   System.ComponentModel.DefaultValue( GetType( StringAlignment ), "Near" ), _
   System.ComponentModel.Description( "Alignement horizontal du libellé." )>
  Public Property LabelAlignment() As StringAlignment
    Get
      Return m_LabelAlignment
    End Get
    Set( ByVal Value As StringAlignment )
      m_LabelAlignment = Value
      Me.Invalidate
    End Set
  End Property

#End Region

#Region " Props Couleurs "

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Window" ), _
   Description( "Indique la couleur d'arrière-plan de la boite de saisie." )>
  Public Property BoxBackColor() As Color
    Get
      Return m_PropBoxBackColor
    End Get
    Set( ByVal Value As Color )
      ' The colour is always stored but applied to the boxes only while editable; the ReadOnly
      ' setter swaps the editable and read-only colours in when the mode changes.
      m_PropBoxBackColor = Value
      If Not m_TextBox_Date.ReadOnly Then
        m_TextBox_Date.BackColor = Value
        m_TextBox_Time.BackColor = Value
      End If
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "WindowText" ), _
   Description( "Indique la couleur du texte de la valeur dans la boite de saisie." )>
  Public Property BoxForeColor() As Color
    Get
      Return m_PropBoxForeColor
    End Get
    Set( ByVal Value As Color )
      m_PropBoxForeColor = Value
      If Not m_TextBox_Date.ReadOnly Then
        m_TextBox_Date.ForeColor = Value
        m_TextBox_Time.ForeColor = Value
      End If
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "LemonChiffon" ), _
   Description( "Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule." )>
  Public Property BoxRoBackColor() As Color
    Get
      Return m_PropBoxRoBackColor
    End Get
    Set( ByVal Value As Color )
      ' Counterpart of BoxBackColor for read-only mode: applied now only if the boxes are already
      ' read-only.
      m_PropBoxRoBackColor = Value
      If m_TextBox_Date.ReadOnly Then
        m_TextBox_Date.BackColor = Value
        m_TextBox_Time.BackColor = Value
      End If
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Black" ), _
   Description( "Indique la couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule." )>
  Public Property BoxRoForeColor() As Color
    Get
      Return m_PropBoxRoForeColor
    End Get
    Set( ByVal Value As Color )
      m_PropBoxRoForeColor = Value
      If m_TextBox_Date.ReadOnly Then
        m_TextBox_Date.ForeColor = Value
        m_TextBox_Time.ForeColor = Value
      End If
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Window" ), _
   Description( "Indique la couleur de la ligne sous le libellé." )>
  Public Property LineColor() As Color
    Get
      Return m_PropLineColor
    End Get
    Set( ByVal Value As Color )
      m_PropLineColor = Value
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "RoyalBlue" ), _
   Description( "Indique la couleur du texte affiché à gauche de la zone de saisie." )>
  Public Property LeftTextForeColor() As Color
    Get
      Return m_PropLeftTextForeColor
    End Get
    Set( ByVal Value As Color )
      m_PropLeftTextForeColor = Value
    End Set
  End Property

#End Region

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( False ), _
   System.ComponentModel.Description( "indique si la valeur est en lecture seule." )>
  Public Property [ReadOnly]() As Boolean
    Get
      Return m_TextBox_Date.ReadOnly
    End Get
    Set( ByVal Value As Boolean )
      ' Both boxes share one read-only state, and the getter reads the date box only. Clearing
      ' ControlStyles.Selectable keeps tabbing from stopping here, and the GotFocus handlers also
      ' pass focus on if a read-only box is entered.
      m_TextBox_Date.ReadOnly = Value
      m_TextBox_Time.ReadOnly = Value
      ' Control not selectable by tabulation when read only
      Me.SetStyle( ControlStyles.Selectable, Not Value )

      ' Background and Foreground colors
      If Value Then
        m_TextBox_Date.BackColor = m_PropBoxRoBackColor
        m_TextBox_Date.ForeColor = m_PropBoxRoForeColor
        m_TextBox_Time.BackColor = m_PropBoxRoBackColor
        m_TextBox_Time.ForeColor = m_PropBoxRoForeColor
      Else
        m_TextBox_Date.BackColor = m_PropBoxBackColor
        m_TextBox_Date.ForeColor = m_PropBoxForeColor
        m_TextBox_Time.BackColor = m_PropBoxBackColor
        m_TextBox_Time.ForeColor = m_PropBoxForeColor
      End If

      ' redraw
      Me.Invalidate
      ' Refresh paints at once so the buttons switch to their disabled image immediately.
      Me.Refresh
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( False ), _
   System.ComponentModel.Description( "Indique si le nom du jour est affiché." )>
  Public Property DayNameVisible() As Boolean
    Get
      Return m_HasDateNameTxt
    End Get
    Set( ByVal Value As Boolean )
      ' Only redraws; m_DateNameTxt is filled by Display_DateBoxValue, so the day name changes
      ' with the next value display, not by this setter alone.
      m_HasDateNameTxt = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( True ), _
   System.ComponentModel.Description( "Indique si le bouton de picker des heures est visible." )>
  Public Property TimeBtnVisible() As Boolean
    Get
      Return m_TimeBtnVisible
    End Get
    Set( ByVal Value As Boolean )
      ' When False the time button is not drawn and the automatic layout in GetBlockSizes stops
      ' reserving its width.
      m_TimeBtnVisible = Value
      Me.Invalidate
    End Set
  End Property

#Region " Prop Picker Calendar "

  <System.ComponentModel.Category( "Calendrier" ), _
   System.ComponentModel.DefaultValue( False ), _
   System.ComponentModel.Description( "Indique si les boutons de raccourci seront affichés à coté du calendrier." )>
  Public Property CalButtonsVisible() As Boolean
    Get
      Return m_CalButtonsVisible
    End Get
    Set( ByVal Value As Boolean )
      ' Calendar settings such as this one are copied to the VSPickerCalendar only in
      ' DisplayCalendar, so changes take effect the next time it opens.
      m_CalButtonsVisible = Value
      Me.Invalidate
    End Set
  End Property

  <System.ComponentModel.Category( "Calendrier" ), _
   System.ComponentModel.DefaultValue( False ), _
   System.ComponentModel.Description( "Indique si les numéros de semaine seront affichés." )>
  Public Property CalShowWeekNumbers() As Boolean
    Get
      Return m_CalShowWeekNumbers
    End Get
    Set( ByVal Value As Boolean )
      m_CalShowWeekNumbers = Value
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "LemonChiffon" ), _
   Description( "indique la couleur d'arrière-plan du calendrier." )>
  Public Property CalBackColor() As Color
    Get
      Return m_CalBackColor
    End Get
    Set( ByVal Value As Color )
      m_CalBackColor = Value
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Black" ), _
   Description( "Indique la couleur du texte dans le calendrier." )>
  Public Property CalForeColor() As Color
    Get
      Return m_CalTextColor
    End Get
    Set( ByVal Value As Color )
      m_CalTextColor = Value
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Gold" ), _
   Description( "Indique la couleur d'arrière-plan du titre du calendrier." )>
  Public Property CalTitleBackColor() As Color
    Get
      Return m_CalTitleBackColor
    End Get
    Set( ByVal Value As Color )
      m_CalTitleBackColor = Value
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Black" ), _
   Description( "Indique la couleur du texte du titre dans le calendrier." )>
  Public Property CalTitleForeColor() As Color
    Get
      Return m_CalTitleFgColor
    End Get
    Set( ByVal Value As Color )
      m_CalTitleFgColor = Value
    End Set
  End Property

  <Category( "Couleurs" ), _
   DefaultValue( GetType( Color ), "Palegoldenrod" ), _
   Description( "Indique la couleur des jours en dehors du mois affiché dans le calendrier." )>
  Public Property CalTrailingForeColor() As Color
    Get
      Return m_CalTrailingFgColor
    End Get
    Set( ByVal Value As Color )
      m_CalTrailingFgColor = Value
    End Set
  End Property

  <System.ComponentModel.Browsable( False ), System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )>
  Public ReadOnly Property CalendarOpened As Boolean
    Get
      ' True only while the modal calendar opened by DisplayCalendar is on screen.
      Return Me.m_CalendarDropped
    End Get
  End Property

#End Region

  <System.ComponentModel.Browsable( False ), System.ComponentModel.Localizable( True ), System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )>
  Public Shared Property Msg_IncorrectValue() As String
    Get
      ' Maps to m_MsgIncorrectDate; DisplayErrorMessage appends the rejected date text to it on a
      ' new line.
      Return VSDateTimeBox.m_MsgIncorrectDate
    End Get
    Set( ByVal Value As String )
      VSDateTimeBox.m_MsgIncorrectDate = Value
    End Set
  End Property

  <System.ComponentModel.Browsable( False ), System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )>
  Public Shared Property Msg_IncorrectTime() As String
    Get
      Return VSDateTimeBox.m_MsgIncorrectTime
    End Get
    Set( ByVal Value As String )
      VSDateTimeBox.m_MsgIncorrectTime = Value
    End Set
  End Property

  <System.ComponentModel.Browsable( False ), System.ComponentModel.Localizable( True ), System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )>
  Public Shared Property Msg_MinMax() As String
    Get
      Return VSDateTimeBox.m_MsgMinMax
    End Get
    Set( ByVal Value As String )
      ' The template may contain the resource placeholders msg_MinMaxDate1 and msg_MinMaxDate2,
      ' which are replaced by MinDate and MaxDate formatted for the current mode.
      VSDateTimeBox.m_MsgMinMax = Value
    End Set
  End Property

  <System.ComponentModel.Browsable( False ), System.ComponentModel.Localizable( True ), System.ComponentModel.DesignerSerializationVisibility( System.ComponentModel.DesignerSerializationVisibility.Hidden )>
  Public Property Plages() As List( Of VSTimeSlot )
    Get
      Return Me.m_TimesPoolList
    End Get
    Set( ByVal Value As List( Of VSTimeSlot ) )
      ' The list is kept by reference; an empty list makes the time menu fall back to a single
      ' default-constructed VSTimeSlot.
      Me.m_TimesPoolList = Value
    End Set
  End Property

  <Category( "Box" ), _
   DefaultValue( 30 ), _
   Description( "Le creneau horaire dans la liste de sélection d'une heure." )>
  Public Property Creneau() As Int16
    Get
      Return m_Creneau
    End Get
    Set( ByVal Value As Int16 )
      ' Read when the time menu opens, so a new step applies from the next opening.
      m_Creneau = Value
    End Set
  End Property

  <Category( "Box" ), _
   DefaultValue( False ), _
   Description( "Sélection automatique des textes sur la prise de focus" )>
  Public Property SelectOnFocus() As Boolean
    Get
      Return Me.m_SelectOnFocus
    End Get
    Set( ByVal Value As Boolean )
      ' Read by the Enter and GotFocus handlers of both boxes, which select the whole text when it
      ' is set.
      Me.m_SelectOnFocus = Value
    End Set
  End Property

  ' Property BoxLeft
  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( -1 ), _
   System.ComponentModel.Description( "Position gauche de la box heure" )>
  Public Property TimeBoxLeft() As Integer
    Get
      Return m_Box2Left
    End Get
    Set( ByVal Value As Integer )
      ' Only a value above 0 is used, and only in DateTime mode; it is applied as is, without the
      ' DPI scaling that BoxLeft receives.
      m_Box2Left = Value
      Me.Invalidate
    End Set
  End Property

  ' Property BoxMiddle
  <System.ComponentModel.Category( "Box" ), _
   System.ComponentModel.DefaultValue( -1 ), _
   System.ComponentModel.Description( "Interval entre la box date et la box heure" )>
  Public Property TimeBoxInterval() As Integer
    Get
      Return m_Box2Middle
    End Get
    Set( ByVal Value As Integer )
      ' Only a value above 0 is used, and only when TimeBoxLeft is not; it replaces the default
      ' gap or shifts the automatic time-box position.
      m_Box2Middle = Value
      Me.Invalidate
    End Set
  End Property

#End Region

#Region " Constructeurs et composants "

  ' Intialise l'instance de la classe
  Private Sub ClassInitialize()

    ' UserPaint with double buffering lets OnPaint draw the label, day name and buttons around the
    ' child text boxes without flicker.
    Me.SetStyle( ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True )

    ' Draw part
    m_LabelStringFormat = New StringFormat
    m_LabelAlignment = StringAlignment.Near
    ' A separate copy of the control font, so later changes to the control's Font do not alter the
    ' label font.
    m_LabelFont = New Font( Me.Font, Me.Font.Style )

    With m_LabelStringFormat
      .Alignment = StringAlignment.Near
      .LineAlignment = StringAlignment.Center
      .Trimming = StringTrimming.EllipsisCharacter
      .FormatFlags = StringFormatFlags.NoWrap
    End With

    ' Boutons
    m_BtnCalRect = New Rectangle( 0, 0, 0, 0 )
    m_BtnTimeRect = New Rectangle( 0, 0, 0, 0 )

    ' Couleurs
    m_PropBoxBackColor = System.Drawing.SystemColors.Window
    m_PropBoxForeColor = System.Drawing.SystemColors.WindowText
    m_PropBoxRoBackColor = Color.LemonChiffon
    m_PropBoxRoForeColor = Color.Black
    m_PropLineColor = System.Drawing.SystemColors.Window
    Me.m_TextBox_Date.BackColor = m_PropBoxBackColor
    Me.m_TextBox_Time.BackColor = m_PropBoxBackColor
    Me.m_TextBox_Date.ForeColor = m_PropBoxForeColor
    Me.m_TextBox_Time.ForeColor = m_PropBoxForeColor
    ' The time box starts hidden; GetBlockSizes shows it on the first paint in DateTime or Time
    ' mode.
    Me.m_TextBox_Time.Visible = False

    ' Couleur du Calendrier
    m_CalBackColor = Color.LemonChiffon
    m_CalTextColor = Color.Black
    m_CalTitleBackColor = Color.Gold
    m_CalTitleFgColor = Color.Black
    m_CalTrailingFgColor = Color.PaleGoldenrod
    m_CalShowWeekNumbers = False

    ' Couleur du texte à gauche
    m_PropLeftTextForeColor = Color.RoyalBlue

    ' Gestion automatique des couleurs win32
    m_ColorManager = New VSColorManager

    ' Format text par defaut
    m_DateTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat

    ' Default value
    ' BUG: Sous vista on est oblige de specifier une valeur par defaut
    m_DataValueType = eDateTimeBoxDataType.Date

    ' Minimum date
    m_MinDate = #1/1/1900#

    ' Maximum date
    m_MaxDate = #12/31/2999#

    ' Valeur actuelle null
    m_CurrentDate = Msg_NullDate

    'Slot Range
    m_Creneau = 30

    m_Box2Left = -1
    m_Box2Middle = -1

    ' Formats de la date
    InitialiseTypeFormat
    ' Formats must be loaded before the first display because Display_DateBoxValue formats with
    ' m_DateFormat and m_TimeFormat; with the null value this clears both boxes.
    Display_DateBoxValue

  End Sub

  ''' <summary>
  ''' Disposes the control. Once it is disposed, the images, the color manager, the calendar and
  ''' the label font are released, and the binding handlers added in BindData are detached.
  ''' </summary>
  Public Overloads Sub Dispose()
    MyBase.Dispose()
  End Sub

  ''' <summary>
  ''' Runs for both Dispose paths through the Disposed event. RemoveHandler with a new delegate to
  ''' the same method detaches the one added earlier, since VB matches delegates by target and
  ''' method.
  ''' </summary>
  Private Sub VSDateTimeBox_Disposed( ByVal sender As Object, ByVal e As EventArgs ) Handles Me.Disposed

    If m_BtnCalImage IsNot Nothing Then
      m_BtnCalImage.Dispose()
    End If

    If m_BtnTimeImage IsNot Nothing Then
      m_BtnTimeImage.Dispose()
    End If

    If m_ColorManager IsNot Nothing Then
      m_ColorManager.Dispose()
    End If

    ' On doit dispose chacun des Bind
    If m_BtnDateBinder IsNot Nothing Then
      RemoveHandler m_BtnDateBinder.Format, New System.Windows.Forms.ConvertEventHandler( AddressOf Bind_Date_Format )
      RemoveHandler m_BtnDateBinder.Parse, New System.Windows.Forms.ConvertEventHandler( AddressOf Bind_Date_Parse )
    End If

    If m_CalendarCtl IsNot Nothing Then
      RemoveHandler m_CalendarCtl.DateSelected, New VSPickerCalendar.DateSelectedEventHandler( AddressOf OnCalendarDateSelected )
      m_CalendarCtl.Dispose
    End If

    If Not ( m_LabelFont Is Nothing ) Then
      m_LabelFont.Dispose
      m_LabelFont = Nothing
    End If
  End Sub

  ' HD.Ratio
  Private Sub SetHDRatio()
    ' Font mode compares against a 6 by 13 font cell, so dimensions of 7 by 15 give ratios of
    ' about 1.17 and 1.15; Dpi mode compares against 96, so 144 DPI gives 1.5. Without a parent
    ' form, with empty dimensions or with any other mode, both ratios are 1.
    If (Me.ParentForm Is Nothing) OrElse Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
      m_HDPIWidthRatio = 1.0F
      m_HDPIHeightRatio = 1.0F
    ElseIf Me.ParentForm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font Then
      ' Ref: Font.Width: 6, Font.Height:13
      m_HDPIWidthRatio = (Me.ParentForm.CurrentAutoScaleDimensions.Width / 6)
      m_HDPIHeightRatio = (Me.ParentForm.CurrentAutoScaleDimensions.Height / 13)
    ElseIf Me.ParentForm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi Then
      ' Ref: 96 DPI
      m_HDPIWidthRatio = (Me.ParentForm.CurrentAutoScaleDimensions.Width / 96)
      m_HDPIHeightRatio = (Me.ParentForm.CurrentAutoScaleDimensions.Height / 96)
    Else
      m_HDPIWidthRatio = 1.0F
      m_HDPIHeightRatio = 1.0F
    End If
  End Sub

  ' Chargement des images
  Private Sub Resources_Setup()

    ' One ResourceManager is created lazily and shared by both loads; an image the mode does not
    ' need is disposed and set to Nothing, which GetButtonSizes and DrawButtons treat as "draw an
    ' outline square".
    Dim rm As System.Resources.ResourceManager = Nothing

    If m_DataValueType <> eDateTimeBoxDataType.Time Then
      rm = New System.Resources.ResourceManager( My.Resources.fmt_ressources, Me.GetType.Assembly )
      m_BtnCalImage = CType( rm.GetObject( My.Resources.img_CalBtn ), System.Drawing.Image )
    Else
      If m_BtnCalImage IsNot Nothing Then
        m_BtnCalImage.Dispose()
      End If

      m_BtnCalImage = Nothing
    End If

    If m_DataValueType <> eDateTimeBoxDataType.Date Then
      If rm Is Nothing Then
        rm = New System.Resources.ResourceManager( My.Resources.fmt_ressources, Me.GetType.Assembly )
      End If

      m_BtnTimeImage = CType( rm.GetObject( My.Resources.img_TimeBtn ), System.Drawing.Image )
    Else
      If m_BtnTimeImage IsNot Nothing Then
        m_BtnTimeImage.Dispose()
      End If

      m_BtnTimeImage = Nothing
    End If

    m_ControlInitialized = True
  End Sub

  ' Calcule les dimensions et positions du controle
  Private Sub GetBlockSizes()
    Dim xPos As Integer
    Dim width1 As Integer
    Dim width2 As Integer
    Dim translatedBoxPos As Integer

    ' Assigning the Single product to an Integer rounds it, so BoxWidth 80 at ratio 1.5 gives 120.
    ' The button widths used below must already be set by GetButtonSizes, which OnPaint calls
    ' first.
    xPos = m_BoxLeft * m_HDPIWidthRatio
    width1 = m_BoxWidth * m_HDPIWidthRatio
    width2 = m_TimeBoxWidth * m_HDPIWidthRatio
    translatedBoxPos = xPos

    ' Type de données de saisie
    Select Case m_DataValueType

      ' Automatic placement leaves room for the calendar button plus a 3-pixel gap, which
      ' DrawButtons adds back when it places the button: with Width 200, box 80 and button 16 the
      ' box starts at 101 and the button at 184, flush with the right edge.
      Case eDateTimeBoxDataType.Date
        With Me.m_TextBox_Date
          ' Visibilité
          .Visible = True
          .Top = 0

          ' Largeur
          .Width = width1

          ' Positions
          If m_BoxLeft > -1 Then
            .Left = translatedBoxPos
          Else
            ' Gauche
            .Left = Me.Width - width1 - m_BtnCalRect.Width - 3
          End If

          ' Fonte
          .Font = Me.Font
        End With

        ' Time
        Me.m_TextBox_Time.Visible = False

      ' Automatic placement reserves both boxes, the calendar button, the time button when visible
      ' and 9 pixels of gaps (6 without it): Width 250, boxes 80 and 36 and buttons 16 each put
      ' the date box at 93.
      Case eDateTimeBoxDataType.DateTime
        With Me.m_TextBox_Date
          ' Visibilité
          .Visible = True
          .Top = 0

          ' Largeur
          .Width = width1

          ' Positions
          If m_BoxLeft > -1 Then
            .Left = translatedBoxPos
          ElseIf m_TimeBtnVisible Then
            ' Droite (Pas d'interval)
            .Left = Me.Width - width1 - m_BtnCalRect.Width - width2 - m_BtnTimeRect.Width - 9
          Else
            ' Droite (Pas d'interval)
            .Left = Me.Width - width1 - m_BtnCalRect.Width - width2 - 6
          End If

          ' Fonte
          .Font = Me.Font
        End With

        ' Time
        With Me.m_TextBox_Time
          .Visible = True
          .Top = 0
          ' The time box position is chosen in priority order: a positive m_Box2Left, then a
          ' positive m_Box2Middle, then automatic. With BoxLeft set, the default follows the date
          ' box, its button and 6 pixels; otherwise the box is right-aligned before the time
          ' button.
          .Width = width2
          ' Ajout de la box 2
          ' Basée sur Left
          If Me.m_Box2Left > 0 Then
            .Left = m_Box2Left
            ' Basée sur Middle
          ElseIf Me.m_Box2Middle > 0 Then
            ' Avec box1
            ' Calcul de la largeur
            ' Calcul de la moyenne entre la fin de la Box1 et le debut de la BoutonTime
            If m_BoxLeft > -1 Then
              ' Here m_Box2Middle takes the place of the default 6-pixel gap after the calendar
              ' button.
              .Left = translatedBoxPos + width1 + m_BtnCalRect.Width + m_Box2Middle
            Else
              If m_TimeBtnVisible Then
                ' In right-aligned mode the interval instead shifts the box to the right of its
                ' automatic position.
                .Left = Me.Width - .Width - m_BtnTimeRect.Width - 3 + m_Box2Middle
              Else
                .Left = Me.Width - .Width + m_Box2Middle
              End If
            End If
          Else
            If m_BoxLeft > -1 Then
              .Left = translatedBoxPos + width1 + m_BtnCalRect.Width + 6
            Else

              If m_TimeBtnVisible Then
                .Left = Me.Width - .Width - m_BtnTimeRect.Width - 3
              Else
                .Left = Me.Width - .Width
              End If

            End If

          End If

          ' Fonte
          .Font = Me.Font
        End With

      ' Time-only mode hides the date box; the label and day name are then measured from the time
      ' box's left edge.
      Case eDateTimeBoxDataType.Time

        ' Date
        Me.m_TextBox_Date.Visible = False

        With Me.m_TextBox_Time
          ' Visibilité
          .Visible = True
          .Top = 0

          ' Largeur
          .Width = width2

          ' Positions
          If m_BoxLeft > -1 Then
            .Left = translatedBoxPos
          ElseIf m_TimeBtnVisible Then
            .Left = Me.Width - .Width - m_BtnTimeRect.Width - 3
          Else
            .Left = Me.Width - .Width
          End If

          ' Fonte
          .Font = Me.Font
        End With
    End Select

  End Sub

  ' Dessine le libellé
  Private Sub DrawLabel( ByVal g As System.Drawing.Graphics )
    ' The label fills the space from x=0 to the left edge of the visible box, vertically centred;
    ' NoWrap with EllipsisCharacter cuts a long label with an ellipsis instead of letting it run
    ' under the box.
    Dim rectLabel As New Rectangle
    Dim drawBrush As System.Drawing.SolidBrush

    ' Foreground brush
    If Me.Enabled Then
      drawBrush = New System.Drawing.SolidBrush( Me.ForeColor )
    Else
      drawBrush = New System.Drawing.SolidBrush( System.Drawing.SystemColors.GrayText )
    End If

    ' Rect du libellé
    rectLabel.X = 0
    rectLabel.Y = 0
    If m_DataValueType = eDateTimeBoxDataType.Time Then
      rectLabel.Width = m_TextBox_Time.Left
    Else
      rectLabel.Width = m_TextBox_Date.Left
    End If
    rectLabel.Height = Me.Height

    ' Draw label
    Me.m_LabelStringFormat.Alignment = m_LabelAlignment
    ' Both alignments are reset on each call because DrawLeftText changes the same StringFormat to
    ' Far and Near.
    Me.m_LabelStringFormat.LineAlignment = StringAlignment.Center
    Try
      g.DrawString( m_LabelText, m_LabelFont, drawBrush, rectLabel, m_LabelStringFormat )
    Catch ex As Exception
      ' Erreur de dessin, on ignore
    End Try

    ' Draw line at the bottom
    If m_LabelUnderLine Then
      ' The underline runs along the bottom pixel row beneath the label area only, in LineColor.
      Dim p1 As New Point( 0, Me.Height - 1 )
      Dim p2 As New Point( rectLabel.Width, Me.Height - 1 )
      Dim pen As New Pen( m_PropLineColor )
      g.DrawLine( pen, p1, p2 )
      pen.Dispose()
    End If

    ' Release resource
    drawBrush.Dispose()
  End Sub

  ''' <summary>
  ''' Draws the day name right-aligned so it ends exactly at the visible box's left edge, over the
  ''' label area. Its width is the measured text width rounded up, so 41.3 becomes 42, and the text
  ''' is top-aligned 2 pixels down. Nothing is drawn while m_DateNameTxt is empty.
  ''' </summary>
  Private Sub DrawLeftText( ByVal g As System.Drawing.Graphics )

    Dim rectLabel As New Rectangle
    Dim drawBrush As System.Drawing.SolidBrush

    ' couleur
    drawBrush = New System.Drawing.SolidBrush( m_PropLeftTextForeColor )

    ' float draw
    If m_DateNameTxt.Length <> 0 Then

      ' width
      rectLabel.Width = Convert.ToInt32( Math.Ceiling( g.MeasureString( m_DateNameTxt, Me.Font ).Width ) )

      ' X = Box.Left - Width
      If Me.m_DataValueType = eDateTimeBoxDataType.Time Then
        rectLabel.X = Me.m_TextBox_Time.Left - rectLabel.Width
      Else
        rectLabel.X = Me.m_TextBox_Date.Left - rectLabel.Width
      End If

      ' Y = 2
      rectLabel.Y = 2

      ' height
      rectLabel.Height = Me.Height - 2

      ' alignement
      Me.m_LabelStringFormat.Alignment = StringAlignment.Far
      Me.m_LabelStringFormat.LineAlignment = StringAlignment.Near
      Try
        g.DrawString( m_DateNameTxt, Me.Font, drawBrush, rectLabel, m_LabelStringFormat )
      Catch ex As Exception
        ' Erreur de dessin, on ignore
      End Try

    End If

    drawBrush.Dispose()
  End Sub


  ' Calcule et stocke la position des boutons
  Private Sub GetButtonSizes()
    ' Without an image a button is a square of Height-2 pixels. Y centres the scaled size and
    ' lifts it one pixel: Height 20 and a 16-pixel image at ratio 1 give (20-16)\2-1 = 1. The same
    ' local is reused for the time button.
    Dim btnCalSize As Size

    ' Size
    If m_BtnCalImage Is Nothing Then
      btnCalSize = New Size( Me.Height - 2, Me.Height - 2 )
    Else
      btnCalSize = m_BtnCalImage.Size
    End If
    btnCalSize.Width = btnCalSize.Width * m_HDPIWidthRatio
    btnCalSize.Height = btnCalSize.Height * m_HDPIHeightRatio

    ' Vertical postions
    m_BtnCalRect.Y = ( Me.Height - btnCalSize.Height ) \ 2 - 1

    ' Width
    m_BtnCalRect.Width = btnCalSize.Width

    ' Height
    m_BtnCalRect.Height = btnCalSize.Height

    ' Size
    If m_BtnTimeImage Is Nothing Then
      btnCalSize = New Size( Me.Height - 2, Me.Height - 2 )
    Else
      btnCalSize = m_BtnTimeImage.Size
    End If

    btnCalSize.Width = btnCalSize.Width * m_HDPIWidthRatio
    btnCalSize.Height = btnCalSize.Height * m_HDPIHeightRatio

    ' Vertical postions
    m_BtnTimeRect.Y = ( Me.Height - btnCalSize.Height ) \ 2 - 1

    ' Width
    m_BtnTimeRect.Width = btnCalSize.Width

    ' Height
    m_BtnTimeRect.Height = btnCalSize.Height
  End Sub

  ' Dessine les boutons du control
  Private Sub DrawButtons( ByVal g As Graphics )
    ' Each button's X is 3 pixels past its box, using the same scaled width as GetBlockSizes, so
    ' it fills the gap the automatic layout reserved. With no image only a black outline is drawn;
    ' a pressed button gets a highlight first, and read-only mode draws the image through
    ' DrawImageDisabled.
    Dim borderPen As Pen
    Dim boxSize As Int32
    Dim timeboxSize As Int32

    ' Taille
    boxSize = CInt( m_BoxWidth * m_HDPIWidthRatio )
    timeboxSize = CInt( m_TimeBoxWidth * m_HDPIWidthRatio )

    ' boutton calendar
    If Me.m_DataValueType <> eDateTimeBoxDataType.Time Then

      ' Position horizontale
      m_BtnCalRect.X = m_TextBox_Date.Left + boxSize + 3
      ' Dessin
      If m_BtnCalImage Is Nothing Then
        ' Bounding
        borderPen = New Pen( Color.Black, 1 )
        g.DrawRectangle( borderPen, m_BtnCalRect )
        borderPen.Dispose()
      Else
        ' highlight
        If m_BtnCalHighlight Then
          m_ColorManager.DrawButtonHighlight( g, m_BtnCalRect, False, VSColorManager.HighlightMode.Pushed )
        End If

        ' image
        If Not Me.m_TextBox_Date.ReadOnly Then
          g.DrawImage( m_BtnCalImage, m_BtnCalRect )
        Else
          m_ColorManager.DrawImageDisabled( g, m_BtnCalImage, m_BtnCalRect, Me.BackColor )
        End If
      End If
    End If


    ' bouton time
    If m_DataValueType <> eDateTimeBoxDataType.Date Then
      If m_TimeBtnVisible Then

        ' Position horizontale
        m_BtnTimeRect.X = m_TextBox_Time.Left + timeboxSize + 3

        ' Dessin
        If m_BtnTimeImage Is Nothing Then
          ' Bounding
          borderPen = New Pen( Color.Black, 1 )
          g.DrawRectangle( borderPen, m_BtnTimeRect )
          borderPen.Dispose()
        Else
          ' highlight
          If m_BtnTimeHighlight Then
            m_ColorManager.DrawButtonHighlight( g, m_BtnTimeRect, False, VSColorManager.HighlightMode.Pushed )
          End If

          ' image
          If Not Me.m_TextBox_Time.ReadOnly Then
            g.DrawImage( m_BtnTimeImage, m_BtnTimeRect )
          Else
            m_ColorManager.DrawImageDisabled( g, m_BtnTimeImage, m_BtnTimeRect, Me.BackColor )
          End If
        End If
      End If
    End If
  End Sub

#End Region

#Region " Private functions "

  ' Sets date format informations
  Private Sub InitialiseTypeFormat()
    ' Display formats and the time pattern come from resources, while date parsing elsewhere uses
    ' the culture in m_DateTimeFormat.
    m_DateFormat = My.Resources.fmt_Date
    m_TimeFormat = My.Resources.fmt_Time
    m_DateTimeFormat2 = My.Resources.fmt_DateTime
    m_re = New System.Text.RegularExpressions.Regex( My.Resources.fmt_DateTimeRe, System.Text.RegularExpressions.RegexOptions.IgnoreCase )
  End Sub

  ''' <summary>
  ''' Lets a user type a date without separators: exactly eight characters are split 2-2-4 and
  ''' joined with the current culture's separator, so 12345678 becomes 12/34/5678 when that
  ''' separator is a slash. Other lengths, or text that already has a separator, are left for
  ''' Date.Parse to accept or reject.
  ''' </summary>
  Private Sub DateFormatControl()
    Dim s As String = Me.m_TextBox_Date.Text.Trim
    If s.IndexOf( m_DateTimeFormat.DateSeparator ) = -1 Then
      If s.Length = 8 Then
        Me.m_TextBox_Date.Text = s.Substring( 0, 2 ) & m_DateTimeFormat.DateSeparator & s.Substring( 2, 2 ) & m_DateTimeFormat.DateSeparator & s.Substring( 4, 4 )
      End If
    End If
  End Sub

  ' Set la date courante, race l'event de changement de date
  Private Sub SetDate( ByVal newDate As Date )
    ' DateChanged fires only on a real change, but the boxes are redisplayed either way, so the
    ' typed text is replaced by the canonical format.
    If m_CurrentDate <> newDate Then
      m_CurrentDate = newDate
      Display_DateBoxValue()
      RaiseEvent DateChanged( Me, New System.EventArgs )
    Else
      Display_DateBoxValue()
    End If
  End Sub

  ' Convert new date value from control
  Private Function ConvertDataToString( ByVal newDate As Date ) As String
    ' Used only by Bind_Date_Parse when the bound member is a string, so such sources receive the
    ' fixed resource format rather than the culture's.
    Return newDate.ToString( My.Resources.fmt_DateIsoFormat )
  End Function

  ' Display the given date using the current box format
  Private Sub Display_DateBoxValue()
    ' Only the date part is compared, so any time on the Msg_NullDate day counts as empty. In Time
    ' mode the time box still shows that time, because time-only values are stored on that day;
    ' other modes clear both boxes.
    If m_CurrentDate.Date = Msg_NullDate Then
      Me.m_DateNameTxt = ""
      Me.m_TextBox_Date.Text = ""
      If m_DataValueType = eDateTimeBoxDataType.Time Then
        Me.m_TextBox_Time.Text = m_CurrentDate.ToString( m_TimeFormat )
      Else
        Me.m_TextBox_Time.Text = ""
      End If
    Else
      ' The day name uses the resource format FmtName and is painted by DrawLeftText on the paint
      ' requested by the Invalidate below.
      m_DateNameTxt = CStr( IIf( m_HasDateNameTxt, m_CurrentDate.ToString( My.Resources.FmtName ), "" ) )

      m_TextBox_Date.Text = m_CurrentDate.ToString( m_DateFormat )
      Me.m_TextBox_Time.Text = m_CurrentDate.ToString( m_TimeFormat )
    End If

    Me.Invalidate
  End Sub

  ' Update current value on calendar click
  Private Sub OnCalendarDateSelected( ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs )
    ' Changement de la date si
    ' Type != Date (Date ou DateTime)
    ' L'heure est egale à minuit
    ' L'heure saisie est valide
    Dim minutesDelta As Integer = 0
    ' A picked day carries midnight; outside Date mode the minutes typed in the time box are added
    ' so picking a day keeps the time. If the time text does not parse, the day stays at midnight,
    ' and a calendar value that already has a time is used unchanged.
    Dim newDate As Date = e.Start

    ' Test l'heure
    If Me.m_DataValueType <> eDateTimeBoxDataType.Date Then

      If newDate.TimeOfDay = TimeSpan.Zero Then

        If GetMinutes( minutesDelta ) Then

          newDate = newDate.AddMinutes( minutesDelta )

        End If
      End If
    End If

    ' Changement de la date
    SetDate( newDate )
  End Sub

  ' Show the calendar
  Private Sub DisplayCalendar()
    ' The calendar is created on first use and reused; limits and colours are copied from this
    ' control each time, so property changes apply. It opens modally at the calendar button's
    ' screen position, and m_CalendarDropped is True only while ShowDialog runs.
    Dim minutesDelta As Integer = 0
    Dim newDate As Date

    ' calendrier deroulant
    If m_CalendarCtl Is Nothing Then
      m_CalendarCtl = New VSPickerCalendar
      AddHandler m_CalendarCtl.DateSelected, New VSPickerCalendar.DateSelectedEventHandler( AddressOf OnCalendarDateSelected )
    End If

    ' Variables de travails
    With m_CalendarCtl

      ' Limites d'utilisation
      .MinDate = m_MinDate
      .MaxDate = m_MaxDate
      .BackColor = m_CalBackColor
      .ForeColor = m_CalTextColor
      .TitleBackColor = m_CalTitleBackColor
      .TitleForeColor = m_CalTitleFgColor
      .TrailingForeColor = m_CalTrailingFgColor
      .ButtonsVisible = m_CalButtonsVisible
      .ShowWeekNumbers = m_CalShowWeekNumbers

      ' Position
      Dim p As Rectangle = Me.RectangleToScreen( m_BtnCalRect )
      .Location = p.Location

      ' Date actuelle
      If m_TextBox_Date.Text.Length = 0 Then
        ' The calendar opens on the typed date when it parses with the current culture, otherwise
        ' on today.
        .CurrentDate = Today
      Else
        ' try/catch en fonction du type de box
        Try
          ' Parse de la date actuelle (date et heure)
          .CurrentDate = Date.Parse( m_TextBox_Date.Text, m_DateTimeFormat, System.Globalization.DateTimeStyles.AllowWhiteSpaces )
        Catch ex As Exception
          ' default
          .CurrentDate = Today
        End Try
      End If

      ' Set calendar visiblity
      m_CalendarDropped = True

      ' show modal dialog
      Dim dlgResult As DialogResult = .ShowDialog
      m_CalendarDropped = False
      ' On OK the same midnight rule as in OnCalendarDateSelected applies before SetDate.
      If dlgResult = DialogResult.OK Then

        ' the new current date
        newDate = m_CalendarCtl.CurrentDate

        ' Changement de la date si
        ' Type != Date (Date ou DateTime)
        ' L'heure est egale à minuit
        ' L'heure saisie est valide
        If Me.m_DataValueType <> eDateTimeBoxDataType.Date Then

          If newDate.TimeOfDay = TimeSpan.Zero Then

            If GetMinutes( minutesDelta ) Then

              newDate = newDate.AddMinutes( minutesDelta )

            End If
          End If
        End If

        ' Changement de la date
        SetDate( newDate )

        ' Focus
        If Me.m_DataValueType <> eDateTimeBoxDataType.Date Then
          ' After a pick, DateTime mode moves to the time box so the hour can be typed next; Date
          ' mode moves to the next control on the form and falls back to the date box if that
          ' fails, for example without a parent form.
          m_TextBox_Time.Focus()
        Else
          Try
            Me.ParentForm.SelectNextControl( Me, True, True, True, True )
            Me.ParentForm.ActiveControl.Focus()
          Catch ex As Exception
            m_TextBox_Date.Focus()
          End Try
        End If
      Else
        ' On cancel the caret returns to the date box without a selection.
        m_TextBox_Date.Focus()
        m_TextBox_Date.SelectionLength = 0
      End If
    End With

  End Sub

  ''' <summary>
  ''' No menu appears for a DateTime value without a date, matching TextBox_Time_GotFocus, which
  ''' skips the time box in that state. The caret goes to the end of the time text, then the menu
  ''' opens just above the time button; its Opening handler rebuilds the entries.
  ''' </summary>
  Private Sub DisplayTimePopup()
    ' Pas de popup si la date est nulle en mode DateTime
    If Not ( m_DataValueType = eDateTimeBoxDataType.DateTime AndAlso m_CurrentDate = Msg_NullDate ) Then

      Dim txtBox As TextBox
      txtBox = m_TextBox_Time

      ' Focus
      txtBox.Focus()

      ' Et on se positionne en fin de saisie
      txtBox.SelectionStart = txtBox.TextLength
      txtBox.SelectionLength = 0

      ' On se positionne à la fin du premier Visible
      txtBox.ScrollToCaret()

      m_ContextMenu_Time.Visible = True

      ' display the time menu
      m_ContextMenu_Time.Show( Me, m_BtnTimeRect.X, m_BtnTimeRect.Y - 11 )
      m_ContextMenu_Time.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds the menu on every opening. If the typed time parses, it decides which entry is
  ''' current and which is coloured; otherwise 0 minutes is used and nothing is coloured. Separators
  ''' go only between slots, so with non-empty slots the first and last items are menu entries,
  ''' which the casts at the end rely on.
  ''' </summary>
  Private Sub DropDownTimeOpening( ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs )
    ' Ajoute les elements dans la combobox
    Dim selectcombo As Boolean = False
    Dim Minutes As Int32 = 0

    ' Reset
    m_ContextMenu_Time.Items.Clear()
    Me.m_MnuTimePoolStartItem = Nothing
    Me.m_MnuTimePoolEndItem = Nothing
    Me.m_MnuTimePoolCurrentItem = Nothing
    Me.m_MnuTimesCountUnder = 0

    ' Récupération si auto sélection
    selectcombo = GetMinutes( Minutes )
    If Not selectcombo Then
      Minutes = 0
    End If

    ' Par défaut un seul creneau de la journée
    Dim pool As VSTimeSlot
    Dim wasOneSelected As Boolean = False

    ' Par defaut toute la plage 00:00 a 23:59
    If m_TimesPoolList.Count = 0 Then
      pool = New VSTimeSlot
      SetupTimeDropDown( pool, Minutes, selectcombo )
    Else
      For Each pool In m_TimesPoolList
        ' separateur
        If wasOneSelected Then
          m_ContextMenu_Time.Items.Add( "-" )
        End If
        wasOneSelected = True

        ' on genère la liste
        SetupTimeDropDown( pool, Minutes, selectcombo )
      Next
    End If

    ' Items
    m_MnuTimePoolStartItem = CType( m_ContextMenu_Time.Items.Item( 0 ), ToolStripMenuItem )
    m_MnuTimePoolEndItem = CType( m_ContextMenu_Time.Items.Item( m_ContextMenu_Time.Items.Count - 1 ), ToolStripMenuItem )

  End Sub

  ' Génère les éléments du menu pour une plage horaire
  Private Sub SetupTimeDropDown( ByVal pool As VSTimeSlot, ByVal Minutes As Int32, ByVal SetSelection As Boolean )
    ' Adds one entry per step from FromTime to ToTime inclusive: 08:00 to 10:00 with a 30-minute
    ' step gives 08:00, 08:30, 09:00, 09:30 and 10:00. For a typed 09:05 (545 minutes) the 09:00
    ' entry becomes current and the counter reaches 2; it keeps counting into later slots, because
    ' the current item is not reset between calls.
    Dim t As TimeSpan = New TimeSpan
    Dim ts As TimeSpan = New TimeSpan( 0, m_Creneau, 0 )

    t = pool.FromTime

    ' Ajout de la plage dans le combo
    While t < pool.ToTime OrElse t = pool.ToTime
      'Heure + longueurCreneau
      Dim strItem As String = t.ToString( My.Resources.FmtTimeShort )

      Dim menuItem As ToolStripMenuItem
      menuItem = CType( m_ContextMenu_Time.Items.Add( strItem, Nothing, AddressOf TimeSlotItem_Click ), ToolStripMenuItem )

      ' Check current time slot
      If Minutes >= t.TotalMinutes Then
        ' Locate the one under the current time
        ' Now <= t
        Me.m_MnuTimePoolCurrentItem = menuItem
        Me.m_MnuTimesCountUnder = 0
      ElseIf Not m_MnuTimePoolCurrentItem Is Nothing Then
        Me.m_MnuTimesCountUnder += 1
      End If

      ' Mise en évidence de l'heure actuelle
      If SetSelection AndAlso (Minutes = t.TotalMinutes) Then
        ' Only an exact match is coloured: 09:05 marks 09:00 as current but colours nothing.
        menuItem.BackColor = Color.LightGreen
      End If

      ' Incremente le temps
      t = t.Add( ts )
    End While
  End Sub

  ' SelectElement de combobox
  Private Sub TimeSlotItem_Click( ByVal sender As Object, ByVal e As EventArgs )
    ' A ToolStripItem's ToString returns its text, so the chosen time is copied into the time box
    ' and validated with range checks, which stores it through SetDate. Validated is then raised
    ' here, because picking from the menu bypasses the text box's own validation.
    With m_TextBox_Time

      ' Time from sender
      .Text = sender.ToString

      ' Validation de la selection
      f_Valider_Saisie( True )

      ' focus
      .Focus()

      ' Placement de la selection en fin de saisie
      .SelectionStart = .TextLength
      .SelectionLength = 0

      ' On se positionne à la fin du premier Visible
      .ScrollToCaret()

      ' Event
      RaiseEvent Validated( Me, EventArgs.Empty )
    End With
  End Sub

  ' Valide la saisie, par defaut si la valuer est modifiée, cela lancera le evenement DateChanged
  Protected Overridable Function f_Valider_Saisie( ByVal p_Valider_MinMax As Boolean ) As Boolean
    ' Overridable entry point used by the Enter key and the time menu; it discards the parsed
    ' value that ValiderSaisie returns through newValue.
    Dim newValue As Object = Nothing

    Return ValiderSaisie( p_Valider_MinMax, newValue )
  End Function

  ' Valide la saisie, par defaut si la valuer est modifiée, cela lancera le evenement DateChanged
  Private Function ValiderSaisie( ByVal validateBounds As Boolean, ByRef newValue As Object ) As Boolean
    ' Parses the boxes for the current mode and stores the result through SetDate. On failure it
    ' shows a message, restores the boxes from m_CurrentDate and returns False, leaving the stored
    ' value unchanged. Time mode keeps the stored date part and replaces the time, so 09:30 typed
    ' into an empty control gives Msg_NullDate plus 570 minutes.
    Dim newDate As Date
    Dim minuites As Integer = 0

    ' Verification si time
    If m_DataValueType = eDateTimeBoxDataType.Time Then

      ' Parsing in time
      If Not GetMinutes( minuites ) Then
        ' IN Decoded..
        DisplayErrorMessage( 2 )

        ' Refresh to the previous value
        Display_DateBoxValue()

        Return False
      Else
        ' Concat
        newDate = m_CurrentDate.Date.AddMinutes( minuites )
      End If

    Else
      ' Pas de date
      If m_TextBox_Date.Text.Trim.Length > 0 Then
        ' Parsing in date
        Try
          ' Reajuste la date
          DateFormatControl()

          ' Correct
          newDate = Date.Parse( m_TextBox_Date.Text, m_DateTimeFormat, System.Globalization.DateTimeStyles.AllowWhiteSpaces )
        Catch exFormat As Exception
          ' The whole text is selected before the message, though Display_DateBoxValue then
          ' rewrites it from the stored value.
          m_TextBox_Date.Select( 0, m_TextBox_Date.Text.Length )
          ' Erreur de saisie
          DisplayErrorMessage( 0 )
          Display_DateBoxValue()
          Return False
        End Try

        ' In DateTime mode the typed time is added before the range check, so a MaxDate at
        ' midnight plus 10:00 on the same day counts as past MaxDate.
        If Me.m_DataValueType = eDateTimeBoxDataType.DateTime Then
          ' IN Decoded..
          If Not GetMinutes( minuites ) Then
            DisplayErrorMessage( 2 )

            ' Refresh to the previous value
            Display_DateBoxValue()

            Return False
          End If

          newDate = newDate.AddMinutes( minuites )
        End If


        ' Check MAX
        If Not validateBounds OrElse Not ( newDate < m_MinDate Or newDate > m_MaxDate ) Then
          ' Range checks are skipped when validateBounds is False, which the Validating handlers
          ' pass while focus moves between the two boxes; Time mode never reaches this check.
          GoTo suite
        Else
          m_TextBox_Date.Select( 1, m_TextBox_Date.Text.Length )
          ' Erreur de saisie
          DisplayErrorMessage( 1 )
          Display_DateBoxValue()
          Return False
        End If

      Else

        ' Nulldate
        newDate = Msg_NullDate

      End If
    End If

' Every successful path ends here, including an empty date box, which stores Msg_NullDate.
suite:

    ' Setting date
    SetDate( newDate )
    newValue = newDate

    Return True
  End Function

  ' Extract minutes from text
  ' Accept("*:*","*h*")
  Private Function GetMinutes( ByRef retMinutes As Int32 ) As Boolean
    ' The time text is lowered and its resource time separator replaced by the resource hour
    ' separator before matching. Group Heure carries hour text; HeureMin, a compact form, is tried
    ' only when Heure is empty.
    Dim Attrib As System.Text.RegularExpressions.Match = m_re.Match( m_TextBox_Time.Text.ToLower.Replace( My.Resources.tm_TimeSeparator, My.Resources.tm_HourSeparator ) )
    Dim tmpHourText As String
    Dim tmpHourMinText As String

    ' Setup
    tmpHourText = Attrib.Groups( "Heure" ).Value.Trim
    tmpHourMinText = Attrib.Groups( "HeureMin" ).Value.Trim
    retMinutes = 0

    ' errorReturn marks results that are validly 0: an empty box or a parsed 00:00. False is
    ' therefore returned only when the text yields no minutes, while an empty box returns True
    ' with 0, so callers add nothing to the date.
    Dim errorReturn As Boolean = False

    If m_TextBox_Time.Text.Trim.Length = 0 Then

      retMinutes = 0
      errorReturn = True
    Else
      If tmpHourText <> String.Empty Then
        ' Type 1 - 01:00
        ' Type 2 "1:00"

        If InStr( tmpHourText, My.Resources.tm_HourSeparator ) > 0 Then
          If GetMinutesSlover( retMinutes, tmpHourText ) Then
            If retMinutes = 0 Then
              errorReturn = True
            End If
          End If
        Else

          ' Hour text without a separator gets one inserted according to its length: 1 or 2
          ' characters are taken as hours only, 3 are split 1+2 (930 as 9 and 30), 4 are split 2+2
          ' (1010 as 10 and 10), and longer text gives no result.
          Select Case tmpHourText.Length

            Case 1, 2 ' 1 or 02
              tmpHourText = tmpHourText & My.Resources.tm_HourSeparator

            Case 3 ' "090"
              tmpHourText = tmpHourText.Substring( 0, 1 ) & My.Resources.tm_HourSeparator & tmpHourText.Substring( 1 )

            Case 4 ' "1010"
              tmpHourText = tmpHourText.Substring( 0, 2 ) & My.Resources.tm_HourSeparator & tmpHourText.Substring( 2 )

            Case Else
              tmpHourText = String.Empty
              retMinutes = 0
          End Select

          If tmpHourText <> String.Empty Then
            ' Chaine reconstruite
            If GetMinutesSlover( retMinutes, tmpHourText ) Then
              ' Au cas ou
              If retMinutes = 0 Then
                errorReturn = True
              End If
            End If
          End If
        End If
      ElseIf Not tmpHourMinText = String.Empty Then
        ' Type 3 "0930"
        If GetMinutesSlover( retMinutes, tmpHourMinText ) Then
          If retMinutes = 0 Then
            errorReturn = True
          End If
        End If
      End If
    End If

    ' Error
    If Not errorReturn AndAlso retMinutes = 0 Then
      Return False
    Else
      Return True
    End If

  End Function

  'GetMinuteSolver
  Private Function GetMinutesSlover( ByRef retMinutes As Int32, ByVal strText As String ) As Boolean
    ' Splits on ':' and converts each part: 12:30 gives 12*60+30 = 750. An hour above 23 or a
    ' minute above 59 returns False with 0. An empty part adds nothing, so ':45' gives 45 and '7:'
    ' gives 420.
    Dim tmpSeparator() As String
    tmpSeparator = strText.Split( ":"c )

    retMinutes = 0

    ' Heure
    If tmpSeparator( 0 ).Length > 0 Then

      If Int32.Parse( tmpSeparator( 0 ).Trim ) > 23 Then
        retMinutes = 0
        Return False
      End If

      retMinutes = Int32.Parse( tmpSeparator( 0 ) ) * 60

    End If

    ' Minuites
    If tmpSeparator( 1 ).Length > 0 Then
      If Int32.Parse( tmpSeparator( 1 ).Trim ) > 59 Then
        retMinutes = 0
        Return False
      End If
      retMinutes = retMinutes + Int32.Parse( tmpSeparator( 1 ) )
    End If

    Return True
  End Function

#End Region

#Region " Protected functions "

  ' Affiche un message d'erreur
  Private Sub DisplayErrorMessage( ByVal errorType As Integer )
    ' type d'erreur
    '
    ' 0 - Problème de saisie
    ' 1 - Hors limites
    ' 2 - Heure incorrecte
    Dim strMsg As String
    ' Any errorType other than 1 or 2 is reported as a bad date. Custom shared messages take
    ' precedence over the resource texts; the range message formats the limits with the date-time
    ' format in DateTime mode and with the date format otherwise.
    Dim dtType As String
    Select Case errorType
      Case 1
        If m_DataValueType = eDateTimeBoxDataType.DateTime Then
          dtType = m_DateTimeFormat2
        Else
          dtType = m_DateFormat
        End If

        ' Message de dépacement min max
        If m_MsgMinMax.Length > 0 Then
          strMsg = m_MsgMinMax.Replace( My.Resources.msg_MinMaxDate1, m_MinDate.ToString( dtType ) )
          strMsg = strMsg.Replace( My.Resources.msg_MinMaxDate2, m_MaxDate.ToString( dtType ) )
        Else
          strMsg = My.Resources.dmsg_MinMax & m_MinDate.ToString( dtType ) & My.Resources.msg_MinMaxC & m_MaxDate.ToString( dtType ) & My.Resources.msg_MinMaxC2
        End If

      Case 2
        If m_MsgIncorrectTime.Length > 0 Then
          strMsg = m_MsgIncorrectTime
        Else
          strMsg = My.Resources.msg_WrongTime
        End If

      Case Else
        If m_MsgIncorrectDate.Length > 0 Then
          strMsg = m_MsgIncorrectDate & vbCrLf & m_TextBox_Date.Text
        Else
          strMsg = My.Resources.msg_WrongDate & m_TextBox_Date.Text
        End If
    End Select

    ' affichage du message
    MsgBox( strMsg, MsgBoxStyle.Exclamation, LabelText )
  End Sub

#End Region

#Region " Public functions "

  Public Function f_Calculer_PopUp_Location( ByVal FormSize As System.Drawing.Size, ByVal BtnBounds As System.Drawing.Rectangle ) As Drawing.Point
    ' Starts at the calendar button's screen rectangle and pulls the popup back inside the working
    ' area: with the button at x 1850, a 200-pixel form and a 1920-pixel working area, X becomes
    ' 1720. The same applies vertically against the working-area height.
    Dim ctlPosition As Drawing.Rectangle = Me.RectangleToScreen( m_BtnCalRect )
    Dim screenSize As Drawing.Rectangle = System.Windows.Forms.SystemInformation.WorkingArea
    Dim P As New Drawing.Point

    ' Positionnement par rapport au bord ecran (droite)
    If ctlPosition.Left + FormSize.Width > screenSize.Width Then
      P.X = screenSize.Width - FormSize.Width
    Else
      P.X = ctlPosition.Left
    End If

    ' Positionnement par rapport au bord ecran (bottom)
    If ctlPosition.Top + FormSize.Height > screenSize.Height Then
      P.Y = screenSize.Height - FormSize.Height
    Else
      P.Y = ctlPosition.Top
    End If

    Return P
  End Function

  ' Function Bind
  Public Sub BindData( ByVal DataSource As Object, ByVal DataMember As String )
    ' bind acces
    m_BtnDateBinder = New System.Windows.Forms.Binding( "BoxDate", DataSource, DataMember )
    ' The binding targets BoxDate, so bound values go through its clamping. It is kept in
    ' m_BtnDateBinder so the Disposed handler can detach the Format and Parse handlers added
    ' below, which translate between DBNull and Msg_NullDate.
    Me.DataBindings.Add( m_BtnDateBinder )

    ' bind for null date
    AddHandler m_BtnDateBinder.Format, New System.Windows.Forms.ConvertEventHandler( AddressOf Bind_Date_Format )
    AddHandler m_BtnDateBinder.Parse, New System.Windows.Forms.ConvertEventHandler( AddressOf Bind_Date_Parse )
  End Sub

  ' Function Calendar_Pos4Left
  Public Function Get_LeftPopUp_Location( ByVal FormSize As System.Drawing.Size ) As Drawing.Point
    Return f_Calculer_PopUp_Location( FormSize, Me.m_BtnCalRect )
  End Function

  ' Select all the text
  Public Sub SelectAll()
    ' In DateTime mode only the date box is selected.
    Select Case Me.m_DataValueType
      Case eDateTimeBoxDataType.Date, eDateTimeBoxDataType.DateTime
        If Me.m_TextBox_Date.Text.Length > 0 Then
          Me.m_TextBox_Date.SelectAll()
        End If

      Case eDateTimeBoxDataType.Time
        If Me.m_TextBox_Time.Text.Length > 0 Then
          Me.m_TextBox_Time.SelectAll()
        End If
    End Select
  End Sub

  Public Sub SetNullDate()
    ' Clears the value without raising DateChanged, unlike SetDate.
    m_CurrentDate = Msg_NullDate
    Display_DateBoxValue()
  End Sub

  Public Function IsNullDate() As Boolean
    ' Compares the full value, time included, whereas Display_DateBoxValue compares only the date
    ' part, so a time-only value on the Msg_NullDate day is not reported as null here.
    Return m_CurrentDate = Msg_NullDate
  End Function

  Public Sub SetNewWidth( ByVal p_Width As Integer )
    ' The ratio is refreshed first so the width is scaled from design pixels: 200 at 144 DPI gives
    ' 300.
    SetHDRatio()
    Me.Width = CInt( p_Width * m_HDPIWidthRatio )
  End Sub

  ' plages
  Public Sub ClearPlages()
    m_TimesPoolList.Clear()
  End Sub

  Public Sub AddPlage( p_Plage As VSTimeSlot )
    ' Slots appear in the time menu in the order added, separated by lines.
    Me.m_TimesPoolList.Add( p_Plage )
  End Sub

#End Region

  ''' <summary>
  ''' The Shadows events replace the base Control events: the handlers below re-raise the inner
  ''' boxes' key and validation events under these names, so subscribers see input from either box.
  ''' KeyDown and KeyPress pass Me as sender, while Validating passes the text box.
  ''' </summary>
  Public Event LeftButtonClick As EventHandler
  Public Shadows Event KeyPress As KeyPressEventHandler
  Public Shadows Event KeyDown As KeyEventHandler
  Public Shadows Event KeyUp As KeyEventHandler
  Public Shadows Event Validating As CancelEventHandler
  ''' <summary>
  ''' Raised after Validating when that was not cancelled, carrying the parsed value; setting Cancel
  ''' keeps focus in the box.
  ''' </summary>
  Public Event ValidatingValue As VSCancelEventHandler
  Public Shadows Event Validated As EventHandler
  ''' <summary>
  ''' Raised only by SetDate, so BoxDate, SetNullDate and data binding change the value without it.
  ''' </summary>
  Public Event DateChanged As EventHandler

  ''' <summary>
  ''' Clearing m_ControlInitialized makes the next paint reload the button images before redrawing.
  ''' </summary>
  Private Sub OnDateBoxDateChanged( ByVal sender As Object, ByVal e As EventArgs )
    '
    m_ControlInitialized = False

    ' refresh control
    Me.Invalidate()
  End Sub


#Region " Overriden events "

  Protected Overrides Sub OnPaint( ByVal pe As System.Windows.Forms.PaintEventArgs )

    ' The steps depend on each other in this order: ratios, images, the control height forced to
    ' the date box height, button sizes (their widths feed the box layout), box positions, and
    ' then the drawing steps, which read the boxes' Left values.
    SetHDRatio

    If Not m_ControlInitialized Then
      Resources_Setup
    End If

    Me.Height = Me.m_TextBox_Date.Height

    ' compute buttons position
    GetButtonSizes()
    ' compute the rectangles in where the text boxes will be placed
    GetBlockSizes()
    ' draw label
    DrawLabel(  pe.Graphics )
    ' draw left text
    DrawLeftText(  pe.Graphics )
    ' draw buttons
    DrawButtons(  pe.Graphics )
    MyBase.OnPaint( pe )
  End Sub

  Protected Overrides Sub OnResize( ByVal e As System.EventArgs )
    MyBase.OnResize( e )
    ' Layout lives in OnPaint, so a resize only needs a repaint.
    Me.Invalidate
  End Sub

  Protected Overrides Sub OnMouseDown( ByVal e As System.Windows.Forms.MouseEventArgs )
    ' A press on an enabled button only sets its highlight and repaints it; the calendar or menu
    ' opens on release in OnMouseUp. The calendar button is tested first.
    MyBase.OnMouseDown( e )
    ' Designer
    If Not Me.DesignMode Then
      ' Calendar
      If m_BtnCalRect.Contains( e.X, e.Y ) Then
        ' on n'envoie pas le focus sur le bouton
        ' Gerer par le datepicker

        If Not Me.m_TextBox_Date.ReadOnly AndAlso Me.m_DataValueType <> eDateTimeBoxDataType.Time Then
          m_BtnCalHighlight = True
          Me.Invalidate( m_BtnCalRect )
          Exit Sub
        End If
      End If

      ' Time
      If m_BtnTimeRect.Contains( e.X, e.Y ) Then
        ' on n'envoie pas le focus sur le bouton

        If Not Me.m_TextBox_Time.ReadOnly AndAlso Me.m_DataValueType <> eDateTimeBoxDataType.Date Then
          m_BtnTimeHighlight = True
          Me.Invalidate( m_BtnTimeRect )
        End If
      End If
    End If
  End Sub

  Protected Overrides Sub OnMouseUp( ByVal e As System.Windows.Forms.MouseEventArgs )
    ' Acts only while one of the child boxes holds focus. The calendar takes precedence over the
    ' time button; each highlight is cleared before its popup opens, and DisplayCalendar blocks
    ' until the modal calendar closes.
    MyBase.OnMouseUp( e )
    ' Designer
    If Not Me.DesignMode Then
      ' Calendar
      If Not ( Me.ActiveControl Is Nothing ) Then
        If (  m_BtnCalHighlight = True ) And ( Me.m_TextBox_Date.ReadOnly = False ) Then
          m_BtnCalHighlight = False
          Me.Invalidate( m_BtnCalRect )
          ' Affichage du calendar
          DisplayCalendar()
          Exit Sub
        End If

        ' Time
        If ( m_BtnTimeHighlight = True ) And ( Me.m_TextBox_Time.ReadOnly = False ) Then
          m_BtnTimeHighlight = False
          Me.Invalidate( m_BtnTimeRect )
          ' Affichage du menu des heures
          DisplayTimePopup()
        End If
      End If
    End If
  End Sub

  Protected Overrides Sub OnMouseMove( ByVal e As System.Windows.Forms.MouseEventArgs )
    ' The hand cursor appears only over a button that is editable and used by the current mode;
    ' everywhere else the default cursor is restored.
    MyBase.OnMouseMove( e )
    ' Calendar
    If ( Me.m_TextBox_Date.ReadOnly = False ) AndAlso m_BtnCalRect.Contains( e.X, e.Y ) Then
      If m_DataValueType <> eDateTimeBoxDataType.Time Then
        ' Changement du cursor
        Me.Cursor = Cursors.Hand
        Exit Sub
      End If
    End If

    ' Time
    If ( Me.m_TextBox_Time.ReadOnly = False ) AndAlso m_BtnTimeRect.Contains( e.X, e.Y ) Then
      If m_DataValueType <> eDateTimeBoxDataType.Date Then
        ' Changement du cursor
        Me.Cursor = Cursors.Hand
        Exit Sub
      End If
    End If

    ' Default cursor
    Me.Cursor = Cursors.Default
  End Sub

#End Region

#Region " Event Handlers "

  Private Sub TextBox_Date_KeyDown( ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs ) Handles m_TextBox_Date.KeyDown
    ' KeyDown is re-raised first so a subscriber can set Handled and suppress the built-in Escape,
    ' Enter and Ctrl+A handling.
    RaiseEvent KeyDown( Me, e )
    If e.Handled Then
      Exit Sub
    End If
    Select Case e.KeyValue
      Case 27 '"ESC"
        ' Escape discards the typed text and shows the stored value again.
        m_TextBox_Date.Text = m_CurrentDate.ToString( m_DateFormat )
        m_TextBox_Date.SelectionLength = 0
        e.Handled = True

      Case 13 '"ENTER"
        ' Enter validates with range checks and moves to the next control only on success; on
        ' failure the box keeps focus.
        If f_Valider_Saisie( True ) Then
          Me.ParentForm.SelectNextControl( Me, True, True, True, True )
        Else
          m_TextBox_Date.Focus()
        End If
        e.Handled = True

      ' Key code 65 is the A key, so this branch handles Ctrl+A.
      Case 65
        ' ctrl
        If e.Control Then
          Me.m_TextBox_Date.SelectAll()
          ' flag e
          e.Handled = True
        End If
    End Select
  End Sub

  Private Sub TextBox_Time_KeyDown( ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs ) Handles m_TextBox_Time.KeyDown
    ' Same handling as the date box, with Escape restoring the time text.
    RaiseEvent KeyDown( Me, e )
    If e.Handled Then
      Exit Sub
    End If
    Select Case e.KeyValue
      Case 27 '"ESC"
        m_TextBox_Time.Text = m_CurrentDate.ToString( m_TimeFormat )
        m_TextBox_Time.SelectionLength = 0
        e.Handled = True

      Case 13 '"ENTER"
        If f_Valider_Saisie( True ) Then
          Me.ParentForm.SelectNextControl( Me, True, True, True, True )
        Else
          m_TextBox_Time.Focus()
        End If
        e.Handled = True

      Case 65
        ' ctrl
        If e.Control Then
          Me.m_TextBox_Time.SelectAll()
          ' flag e
          e.Handled = True
        End If
    End Select
  End Sub

  Private Sub TextBox_Date_KeyPress( ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs ) Handles m_TextBox_Date.KeyPress
    ' Only digits, the culture's date separator and control characters such as Backspace reach the
    ' box; rejected keys are swallowed and not re-raised.
    If Not Char.IsDigit( e.KeyChar ) AndAlso e.KeyChar <> m_DateTimeFormat.DateSeparator AndAlso Not Char.IsControl( e.KeyChar ) Then
      e.Handled = True
      Exit Sub
    End If
    RaiseEvent KeyPress( Me, e )
  End Sub

  Private Sub TextBox_Time_KeyPress( ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs ) Handles m_TextBox_Time.KeyPress
    ' The time box accepts digits, ':', 'h', 'H' and control characters, the forms GetMinutes can
    ' read.
    If Not Char.IsDigit( e.KeyChar ) Then
      If e.KeyChar <> CType( ":", Char ) AndAlso e.KeyChar <> CType( "h", Char ) Then
        If e.KeyChar <> CType( "H", Char ) AndAlso Not Char.IsControl( e.KeyChar ) Then
          e.Handled = True
          Exit Sub
        End If
      End If
    End If
    RaiseEvent KeyPress( Me, e )
  End Sub

  Private Sub TextBox_Date_KeyUp( ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs ) Handles m_TextBox_Date.KeyUp
    Select Case e.KeyValue
      ' Up and Down arrows are swallowed and not re-raised; every other key goes to KeyUp
      ' subscribers.
      Case 38 'UpArrow
        e.Handled = True
      Case 40 'DownArrow
        e.Handled = True
      Case Else
        RaiseEvent KeyUp( Me, e )
    End Select
  End Sub

  Private Sub TextBox_Time_KeyUp( ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs ) Handles m_TextBox_Time.KeyUp
    Select Case e.KeyValue
      Case 38 'UpArrow
        e.Handled = True
      Case 40 'DownArrow
        e.Handled = True
      Case Else
        RaiseEvent KeyUp( Me, e )
    End Select
  End Sub

  Private Sub TextBox_Date_Enter( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Date.Enter
    ' With SelectOnFocus the whole text is selected on entry; otherwise the control's own Enter
    ' processing runs.
    If Not Me.m_TextBox_Date.ReadOnly Then
      If Me.m_SelectOnFocus Then
        ' Reset
        Me.m_TextBox_Date.Focus()
        Me.m_TextBox_Date.SelectAll()
      Else
        MyBase.OnEnter( e )
      End If
    End If
  End Sub

  Private Sub TextBox_Date_Leave( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Date.Leave
    ' Clears the selection, then calls the Validating handler directly with a fresh
    ' CancelEventArgs, so the value is parsed and stored on leaving; the Cancel it sets is not
    ' used here.
    m_TextBox_Date.SelectionStart = 0
    m_TextBox_Date.SelectionLength = 0
    TextBox_Date_Validating( Me.m_TextBox_Date, New System.ComponentModel.CancelEventArgs )
  End Sub

  Private Sub TextBox_Time_Enter( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Time.Enter
    If Not Me.m_TextBox_Time.ReadOnly Then
      If Me.m_SelectOnFocus Then
        ' Reset
        Me.m_TextBox_Time.Focus()
        Me.m_TextBox_Time.SelectAll()
      End If
    End If
  End Sub

  Private Sub TextBox_Time_Leave( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Time.Leave
    ' Same as the date box: clear the selection, then parse and store the time on leaving.
    m_TextBox_Time.SelectionStart = 0
    m_TextBox_Time.SelectionLength = 0
    TextBox_Time_Validating( Me.m_TextBox_Time, New System.ComponentModel.CancelEventArgs )
  End Sub

  Private Sub TextBox_Date_GotFocus( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Date.GotFocus
    ' A read-only box passes focus to the next control; failures, such as having no parent form,
    ' are ignored.
    If Me.m_TextBox_Date.ReadOnly Then
      ' Select next control
      Try
        Me.ParentForm.SelectNextControl( Me, True, True, True, True )
        Me.ParentForm.ActiveControl.Focus()
      Catch
      End Try
    Else
      If Me.m_SelectOnFocus Then
        ' Select All
        ' Reset
        Me.m_TextBox_Date.SelectAll()
      End If
    End If
  End Sub

  ' Techniquement la valeur peut avoir changé
  Private Sub TextBox_Time_GotFocus( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Time.GotFocus
    If Me.m_TextBox_Time.ReadOnly Then
      ' Select next control
      Try
        Me.ParentForm.SelectNextControl( Me, True, True, True, True )
        Me.ParentForm.ActiveControl.Focus()
      Catch
      End Try
    Else
      ' A DateTime value with no date cannot take a time, so focus skips past the time box,
      ' matching DisplayTimePopup.
      If Me.m_DataValueType = eDateTimeBoxDataType.DateTime AndAlso Me.m_CurrentDate.Date = Msg_NullDate Then
        ' Select Next
        Me.ParentForm.SelectNextControl( Me, True, True, True, True )
        Me.ParentForm.ActiveControl.Focus()
      Else
        If Me.m_SelectOnFocus Then
          ' Select All
          ' Reset
          Me.m_TextBox_Time.SelectAll()
        End If
      End If
    End If
  End Sub

  Private Sub TextBox_Date_Validating( ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs ) Handles m_TextBox_Date.Validating
    Dim newValue As Object = Nothing
    Dim haveFocus As Boolean

    ' Moving focus from the date box to the time box counts as staying inside the control. The
    ' value is still parsed and stored, but Validating and ValidatingValue are raised only when
    ' focus leaves both boxes, and only then are MinDate and MaxDate checked.
    haveFocus = ( Me.ActiveControl Is Me.m_TextBox_Time )

    ' A parse or range failure cancels, keeping focus in the box after ValiderSaisie has shown its
    ' message.
    If ValiderSaisie( Not haveFocus, newValue ) Then
      If Not haveFocus Then
        ' Normal validation event
        RaiseEvent Validating( sender, e )
        ' ValidatingValue runs only if no Validating subscriber cancelled, and its Cancel becomes
        ' the result.
        If Not e.Cancel Then
          ' Extended event
          Dim c As New VSCancelEventArgs( e.Cancel, newValue )
          RaiseEvent ValidatingValue( Me, c )
          e.Cancel = c.Cancel
        End If
      End If
    Else
      e.Cancel = True
    End If
  End Sub

  Private Sub TextBox_Time_Validating( ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs ) Handles m_TextBox_Time.Validating
    Dim newValue As Object = Nothing
    Dim haveFocus As Boolean

    ' Mirror of the date box rule: moving into the date box counts as staying inside the control,
    ' so range checks and the public events wait until focus leaves both boxes.
    haveFocus = ( Me.ActiveControl Is Me.m_TextBox_Date )

    If ValiderSaisie( Not haveFocus, newValue ) Then
      If Not haveFocus Then
        ' Normal validations events
        RaiseEvent Validating( sender, e )
        If Not e.Cancel Then
          ' Extended event
          Dim c As New VSCancelEventArgs( e.Cancel, newValue )
          RaiseEvent ValidatingValue( Me, c )
          e.Cancel = c.Cancel
        End If
      End If
    Else
      e.Cancel = True
    End If
  End Sub

  Private Sub TextBox_Date_Validated( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Date.Validated
    ' Validated is raised only when focus leaves the control, not when it moves on to the time
    ' box.
    If Me.ActiveControl Is Me.m_TextBox_Time Then
      Exit Sub
    End If
    RaiseEvent Validated( Me, e )
  End Sub

  Private Sub TextBox_Time_Validated( ByVal sender As Object, ByVal e As System.EventArgs ) Handles m_TextBox_Time.Validated
    If Me.ActiveControl Is Me.m_TextBox_Date Then
      Exit Sub
    End If
    RaiseEvent Validated( Me, e )
  End Sub

  ' ContextMenu Show
  Private Sub CtxDropdown_Show( sender As Object, e As EventArgs ) Handles m_ContextMenu_Time.Opened
    ' After opening, selects the current entry and sends Down up to 3 times, the lesser of 3 and
    ' the entries after it, so the menu scrolls to show a few slots past the current time; with 2
    ' entries after it, 2 presses are sent and the keyboard selection moves with them.
    If Not Me.m_MnuTimePoolCurrentItem Is Nothing Then
      Me.m_MnuTimePoolCurrentItem.Select()
      Dim jumpDown As Int32 = Math.Min( 3, m_MnuTimesCountUnder )
      If jumpDown > 0 Then
        Dim cpt As Integer = 1
        For cpt = 1 To jumpDown
          SendKeys.SendWait( "{DOWN}" )
        Next
        SendKeys.Flush()
      End If
    End If
  End Sub

  ' Time menu opening
  Private Sub CtxDropdown_Opening( sender As Object, e As System.ComponentModel.CancelEventArgs ) Handles m_ContextMenu_Time.Opening
    ' Runs before the menu is shown, so the entries always reflect the current Plages, Creneau and
    ' typed time.
    DropDownTimeOpening( sender, e )
  End Sub

  Private Sub CtxDropDown_MouseWheel( ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs ) Handles m_ContextMenu_Time.MouseWheel
    ' Emulates wheel scrolling: the entry at the top or bottom of the visible area is selected and
    ' an Up or Down key is sent, moving one entry past the edge so the menu scrolls by one.
    ' Nothing is sent at the first or last entry, and menus with fewer than 3 items are left
    ' alone.
    Dim ctxMenu As System.Windows.Forms.ContextMenuStrip = CType( sender, System.Windows.Forms.ContextMenuStrip )
    If Not ctxMenu Is Nothing Then

      If ctxMenu.Items.Count >= 3 Then

        Dim scrollUp As Boolean = e.Delta > 0
        Dim mnuFirstVisible As ToolStripItem = ctxMenu.GetItemAt( ctxMenu.DisplayRectangle.Left, ctxMenu.DisplayRectangle.Top + ctxMenu.Padding.Top )
        Dim mnuLastVisible As ToolStripItem = ctxMenu.GetItemAt( ctxMenu.DisplayRectangle.Left, ctxMenu.DisplayRectangle.Bottom - 1 )

        ' On passe devant le menu
        ctxMenu.Select()
        If scrollUp Then
          If mnuFirstVisible IsNot Me.m_MnuTimePoolStartItem Then
            mnuFirstVisible.Select()
            SendKeys.SendWait( "{UP}" )
            SendKeys.Flush()
          End If
        Else
          If mnuLastVisible IsNot Nothing AndAlso Me.m_MnuTimePoolEndItem IsNot mnuLastVisible Then
            mnuLastVisible.Select()
            SendKeys.SendWait( "{DOWN}" )
            SendKeys.Flush()
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Converts the source value for BoxDate: DBNull and strings that are not dates become
  ''' Msg_NullDate, date strings are converted with CType, and other values pass through unchanged.
  ''' </summary>
  Private Sub Bind_Date_Format( ByVal sender As Object, ByVal cevent As System.Windows.Forms.ConvertEventArgs )
    ' DBNull transform to Msg_NullDate
    If IsDBNull( cevent.Value ) Then
      cevent.Value = Msg_NullDate
    ElseIf TypeOf ( cevent.Value ) Is String Then
      If Not IsDate( cevent.Value ) Then
        cevent.Value = Msg_NullDate
      Else
        cevent.Value = CType( cevent.Value, Date )
      End If
    End If
  End Sub

  Private Sub Bind_Date_Parse( ByVal sender As Object, ByVal cevent As System.Windows.Forms.ConvertEventArgs )
    ' Converts back for the source: the null sentinel is written as DBNull, string-typed members
    ' receive the resource ISO format from ConvertDataToString, and any other type gets the Date
    ' as is.
    If cevent.Value = Msg_NullDate Then
      cevent.Value = DBNull.Value
    ElseIf cevent.DesiredType Is GetType( String ) Then
      cevent.Value = ConvertDataToString( CType( cevent.Value, Date ) )
    End If
  End Sub

#End Region

End Class
