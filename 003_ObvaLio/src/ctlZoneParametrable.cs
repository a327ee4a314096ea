using System;
using ObvaLio.AppLayer;

namespace ObvaLio;


#nullable disable
/// <summary>
/// Classe  : ctlZoneParametrable.vb
/// Descriptif  : Classe de gestion de zones de saisie configurables
/// </summary>
/// <remarks></remarks>
[Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
public class ctlZoneParametrable : System.Windows.Forms.UserControl
{
    #region delegate et event

    /// <summary>
    /// Sender and arguments are passed by ref. Handlers receive the zone number and can set Cancel
    /// to skip the confirmation box.
    /// </summary>
    public delegate void Controle_Donnees_ZoneParametrableEventHandler(ref object sender, int p_Numero_Zone, ref EventConfigConfirmation e);

    public event Controle_Donnees_ZoneParametrableEventHandler? Controle_Donnees_ZoneParametrable;

    #endregion

    #region "Attributs"

    private System.ComponentModel.IContainer components;
    internal CalreVo.Controls.VSTextBox txt_ZoneParametrable;
    internal CalreVo.Controls.VSComboBox cbo_typeZone;
    internal CalreVo.Controls.VSTextBox txt_TypeZone;

    private claBag? _oBag;
    private ClaAppPlanning? _oPlanning;
    private int _intNumeroZone;
    private long _lngCleInitiale;
    private long _lngCleCourante;
    /// <summary>
    /// Value as loaded. Empty means there is no data to protect when the type changes.
    /// </summary>
    private string _strValeur_Initiale;
    /// <summary>
    /// Type as loaded. All confirmations compare against this one.
    /// </summary>
    private claTypeParamComplexe _TypeParam_Initial;
    /// <summary>
    /// Type being edited, compared with the loaded one by TransformationZoneParametrable.
    /// </summary>
    private claTypeParamComplexe _TypeParam_Courant;
    /// <summary>
    /// True while code, not the user, drives the combo. It suppresses confirmations and current-key
    /// updates.
    /// </summary>
    private bool _blnModification;
    private short _intNumeroDonnee;
    /// <summary>
    /// Answer to the Texte to reference data box, read back by TransformationZoneParametrable.
    /// </summary>
    private eActionTransformation _ActionTransformation_DonneeRef;
    private bool _blnReadAnly;
    private eTypeElementSource _eTypeElementAttache;

    #endregion


    #region "Evenements privés"

    /// <summary>
    /// Nettoyer les ressources utilisées.
    /// </summary>
    /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
    /// <remarks></remarks>
    [System.Diagnostics.DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is not null)
                components.Dispose();
        }
        finally
        {
            // In finally so the base cleanup runs even if disposing components throws.
            base.Dispose(disposing);
        }
    }

    // REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    // Elle peut être modifiée en utilisant le Concepteur Windows Form.  
    // Ne la modifiez pas en utilisant l'éditeur de code.

    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
        var resources = new System.ComponentModel.ComponentResourceManager(typeof(ctlZoneParametrable));
        this.txt_ZoneParametrable = new CalreVo.Controls.VSTextBox();
        this.txt_ZoneParametrable.RightButtonClick += new System.EventHandler(this.txt_ZoneParametrable_RightButtonClick);
        this.txt_ZoneParametrable.TextChanged += new System.EventHandler(this.txt_ZoneParametrable_TextChanged);
        this.cbo_typeZone = new CalreVo.Controls.VSComboBox();
        this.cbo_typeZone.SelectedIndexChanged += new System.EventHandler(this.cbo_typeZone_SelectedIndexChanged);
        this.txt_TypeZone = new CalreVo.Controls.VSTextBox();
        this.SuspendLayout();
        // 
        // txt_ZoneParametrable
        // 
        this.txt_ZoneParametrable.Autoscaling = true;
        this.txt_ZoneParametrable.BoxWidth = 176;
        this.txt_ZoneParametrable.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
        this.txt_ZoneParametrable.LabelText = "Zone configurable %1";
        this.txt_ZoneParametrable.LineColor = System.Drawing.Color.White;
        this.txt_ZoneParametrable.Location = new System.Drawing.Point(4, 8);
        this.txt_ZoneParametrable.MaxLength = 100;
        this.txt_ZoneParametrable.Name = "txt_ZoneParametrable";
        this.txt_ZoneParametrable.RbtnImage = ((System.Drawing.Image)(resources.GetObject("txt_ZoneParametrable.RbtnImage")));
        this.txt_ZoneParametrable.RbtnVisible = true;
        this.txt_ZoneParametrable.ShowTooltipOnText = true;
        this.txt_ZoneParametrable.Size = new System.Drawing.Size(347, 20);
        this.txt_ZoneParametrable.TabIndex = 0;
        this.txt_ZoneParametrable.ToolTipLButton = "";
        this.txt_ZoneParametrable.ToolTipRButton = "";
        this.txt_ZoneParametrable.ToolTipRButton2 = "";
        // 
        // cbo_typeZone
        // 
        this.cbo_typeZone.BoxWidth = 130;
        this.cbo_typeZone.DropDownAutoSize = true;
        this.cbo_typeZone.DropDownHeight = 250;
        this.cbo_typeZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cbo_typeZone.DropDownWidth = 200;
        this.cbo_typeZone.ImageList = null;
        this.cbo_typeZone.Item0ForeColor = System.Drawing.Color.Blue;
        this.cbo_typeZone.ItemImageMethodSelection = CalreVo.Controls.eItemImageMethodSelection.Standard;
        this.cbo_typeZone.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
        this.cbo_typeZone.LabelText = "de Type";
        this.cbo_typeZone.LineColor = System.Drawing.Color.White;
        this.cbo_typeZone.Location = new System.Drawing.Point(369, 7);
        this.cbo_typeZone.Name = "cbo_typeZone";
        this.cbo_typeZone.SelectedKey = null;
        this.cbo_typeZone.Size = new System.Drawing.Size(181, 20);
        this.cbo_typeZone.TabIndex = 1;
        this.cbo_typeZone.Visible = false;
        // 
        // txt_TypeZone
        // 
        this.txt_TypeZone.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
        this.txt_TypeZone.Autoscaling = true;
        this.txt_TypeZone.BoxLeft = 0;
        this.txt_TypeZone.BoxWidth = 210;
        this.txt_TypeZone.LabelFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
        this.txt_TypeZone.LabelText = "Type";
        this.txt_TypeZone.LineColor = System.Drawing.Color.White;
        this.txt_TypeZone.Location = new System.Drawing.Point(357, 7);
        this.txt_TypeZone.MaxLength = 100;
        this.txt_TypeZone.Name = "txt_TypeZone";
        this.txt_TypeZone.ReadOnly = true;
        this.txt_TypeZone.ShowTooltipOnText = true;
        this.txt_TypeZone.Size = new System.Drawing.Size(210, 20);
        this.txt_TypeZone.TabIndex = 2;
        this.txt_TypeZone.ToolTipLButton = "";
        this.txt_TypeZone.ToolTipRButton = "";
        this.txt_TypeZone.ToolTipRButton2 = "";
        // 
        // ctlZoneParametrable
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.Controls.Add(this.txt_TypeZone);
        this.Controls.Add(this.cbo_typeZone);
        this.Controls.Add(this.txt_ZoneParametrable);
        this.Name = "ctlZoneParametrable";
        this.Size = new System.Drawing.Size(567, 34);
        // 
        // ctlZoneParametrable
        // 
        this.SizeChanged += new System.EventHandler(this.ctlZoneParametrable_SizeChanged);
        this.ResumeLayout(false);

    }

    #endregion


    #region "Constructeurs"

    /// <summary>
    /// Constructeur.
    /// </summary>
    /// <remarks></remarks>
    public ctlZoneParametrable()
    {
        // Parameterless for the designer. The bag must then come from Controle_Initialiser before
        // any method that reads _oBag.
        InitializeComponent();

        _strValeur_Initiale = string.Empty;
        _TypeParam_Initial = new(0L);
        _TypeParam_Courant = new(0L);
        _ActionTransformation_DonneeRef = eActionTransformation.RAZ;
        _blnReadAnly = false;
    }

    /// <summary>
    /// Constructeur.
    /// </summary>
    /// <param name="p_obag">bag contenant l'opérateur en cours</param>
    public ctlZoneParametrable(claBag p_obag)
    {
        InitializeComponent();

        _oBag = p_obag;
        _strValeur_Initiale = string.Empty;
        _TypeParam_Initial = new(0L);
        _TypeParam_Courant = new(0L);
    }

    #endregion


    #region "Propriétés"

    /// <summary>
    /// Passed to the configuration form by f_Affiche_Configuration.
    /// </summary>
    [System.ComponentModel.DefaultValue(eTypeElementSource.Tache)]
    public eTypeElementSource Element_Attache
    {
        get => _eTypeElementAttache;
        set => _eTypeElementAttache = value;
    }

    [System.ComponentModel.DefaultValue("Zone configurable %1")]
    public string LabelNomZone
    {
        get => txt_ZoneParametrable.LabelText;
        set
        {
            txt_ZoneParametrable.LabelText = value;
            txt_ZoneParametrable.LabelText = value;
        }
    }

    [System.ComponentModel.DefaultValue("de type")]
    public string LabelTypeDeZone
    {
        get => cbo_typeZone.LabelText;
        set => cbo_typeZone.LabelText = value;
    }

    /// <summary>
    /// Retourne ou positionne le type de la zone
    /// </summary>
    /// <value></value>
    /// <returns></returns>
    [System.ComponentModel.DefaultValue(eNumTypeZone.Texte), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)]
    public eNumTypeZone TypeDeZone
    {
        // Can hold a composite code from CalculTypeZone for reference data, not only a base
        // member.
        get => (eNumTypeZone)_lngCleCourante;
        set
        {
            // Raised first because setting SelectedKey fires SelectedIndexChanged. Without it, the
            // user would be asked to confirm a change made by code.
            _blnModification = true;
            cbo_typeZone.SelectedKey = (long)value;
            _lngCleInitiale = (int)value;
            // Initial and current are both reset, so this type becomes the baseline for later
            // confirmations and transformations.
            _TypeParam_Initial = new((long)value);
            _TypeParam_Courant = new((long)value);
            _lngCleCourante = (int)value;
            // f_getLibelleTypeZone reads _lngCleCourante, so it must run after the key is stored.
            txt_TypeZone.Value = f_getLibelleTypeZone();
            _blnModification = false;
        }
    }

    /// <summary>
    /// Retourne le type param initial.
    /// </summary>
    /// <value></value>
    /// <returns></returns>
    /// <remarks></remarks>
    public eNumTypeZone TypeParam_Initial => (eNumTypeZone)_TypeParam_Initial.TypeParam;

    /// <summary>
    /// Retourne ou positionne la largeur du TextBox de la zone.
    /// </summary>
    /// <value>Largeur du TextBox de la zone</value>
    /// <returns>Largeur du TextBox de la zone</returns>
    /// <remarks></remarks>
    public int TextBoxWidth
    {
        get => txt_ZoneParametrable.BoxWidth;
        set
        {
            txt_ZoneParametrable.BoxWidth = value;
            f_Positionne_Controles();
        }
    }

    /// <summary>
    /// Retourne ou positionne la largeur du ComboBox de la zone
    /// </summary>
    /// <value>Largeur du ComboBox de la zone</value>
    /// <returns>Largeur du ComboBox de la zone</returns>
    /// <remarks></remarks>
    public int ComboBoxWidth
    {
        get => cbo_typeZone.BoxWidth;
        set
        {
            cbo_typeZone.BoxWidth = value;
            f_Positionne_Controles();
        }
    }

    /// <summary>
    /// Retourne ou positionne la largeur totale du TextBox de la zone
    /// </summary>
    /// <value>Largeur totale du TextBox de la zone</value>
    /// <returns>Largeur totale du TextBox de la zone</returns>
    /// <remarks></remarks>
    public int TextWidth
    {
        get => txt_ZoneParametrable.Width;
        set
        {
            txt_ZoneParametrable.Width = value;
            f_Positionne_Controles();
        }
    }

    /// <summary>
    /// Retourne ou positionne la largeur totale du ComboBox de la zone
    /// </summary>
    /// <value>Largeur totale du ComboBox de la zone</value>
    /// <returns>Largeur totale du ComboBox de la zone</returns>
    /// <remarks></remarks>
    public int ComboWidth
    {
        get => cbo_typeZone.Width;
        set
        {
            cbo_typeZone.Width = value;
            // txt_TypeZone stands in for the combo, which the designer hides, so both keep the
            // same width.
            txt_TypeZone.BoxWidth = value;
            f_Positionne_Controles();
        }
    }


    /// <summary>
    /// Retourne ou positionne le texte du TextBox de la zone configurable.
    /// </summary>
    /// <value>Texte du TextBox contenu dans la zone.</value>
    /// <returns>Texte du TextBox contenu dans la zone.</returns>
    /// <remarks></remarks>
    public new string Text
    {
        get => txt_ZoneParametrable.BoxText;
        set
        {
            txt_ZoneParametrable.BoxText = value;
            // The type label is shown only for a non-blank name.
            if (string.IsNullOrWhiteSpace(value))
                txt_TypeZone.Visible = false;
            else
                txt_TypeZone.Visible = true;
        }
    }

    /// <summary>
    /// Retourne ou positionne le numéro d'ordre de la zone.
    /// </summary>
    /// <value>Numéro d'ordre de la zone.</value>
    /// <returns>Numéro d'ordre de la zone.</returns>
    /// <remarks></remarks>
    public int Numero_Zone
    {
        get => _intNumeroZone;
        set => _intNumeroZone = value;
    }

    /// <summary>
    /// Retourne ou Positionne le numéro d'ordre de la donnée.
    /// </summary>
    /// <value>Numéro d'ordre de la donnée.</value>
    /// <returns>Numéro d'ordre de la donnée.</returns>
    /// <remarks></remarks>
    public short Numero_Donnee
    {
        get => _intNumeroDonnee;
        set => _intNumeroDonnee = value;
    }

    /// <summary>
    /// Retourne la référence du planning actif
    /// </summary>
    /// <value></value>
    /// <returns></returns>
    /// <remarks></remarks>
    public ClaAppPlanning? Planning
    {
        get => _oPlanning;
        set => _oPlanning = value;
    }

    /// <summary>
    /// Retourne ou Positionne la longueur maximale du champ.
    /// </summary>
    /// <value>longueur maximale du champ.</value>
    /// <returns>longueur maximale du champ.</returns>
    /// <remarks></remarks>
    public int Maxlength
    {
        get => txt_ZoneParametrable.MaxLength;
        set => txt_ZoneParametrable.MaxLength = value;
    }

    /// <summary>
    /// Retourne ou positionne la valeur de la zone avant la modification.
    /// </summary>
    /// <value>Valeur de la zone avant la modification.</value>
    /// <returns>Valeur de la zone avant la modification.</returns>
    /// <remarks></remarks>
    public string Valeur_Initiale
    {
        get => _strValeur_Initiale;
        set
        {
            // Sets the baseline for confirmations and displays it. An empty value turns the
            // confirmations off.
            _strValeur_Initiale = value;
            Text = value;
        }
    }

    /// <summary>
    /// Retourne ou positionne le mode de fonctionnement (modification interdite)
    /// </summary>
    /// <value></value>
    /// <returns></returns>
    /// <remarks></remarks>
    public bool ReadOnly
    {
        get => _blnReadAnly;
        set
        {
            _blnReadAnly = value;
            txt_ZoneParametrable.ReadOnly = _blnReadAnly;
            // The combo is locked too, so the type cannot change in read-only mode.
            cbo_typeZone.ReadOnly = _blnReadAnly;
        }
    }

    #endregion


    #region "Méthodes publiques"

    /// <summary>
    /// Remise à zéro de l'objet
    /// </summary>
    /// <remarks></remarks>
    public void Clear()
    {
        // Only the current type is reset. The initial type stays, so
        // TransformationZoneParametrable still sees the loaded type.
        _lngCleCourante = 0L;
        _TypeParam_Courant.Clear();
    }

    /// <summary>
    /// Valider la saisie de la zone configurable
    /// </summary>
    /// <remarks></remarks>
    public void Valider()
    {
        // A zone with a blank name keeps no type.
        if (string.IsNullOrWhiteSpace(Text))
            Clear();
    }

    /// <summary>
    /// Initialiser le contrôle de zone paramétrable
    /// </summary>
    /// <param name="p_obag">bag contenant les données de l'environnement de travail en cours.</param>
    /// <remarks></remarks>
    public void Controle_Initialiser(claBag? p_obag = null, ClaAppPlanning? p_oPlanning = null)
    {
        // Sauvegarde du bag en paramètre
        if (p_obag is not null)
            _oBag = p_obag;

        // Renseignement du planning de travail
        if (p_oPlanning is not null)
            _oPlanning = p_oPlanning;

        // Set while the combo is filled and preselected, so no confirmation can appear during
        // setup.
        _blnModification = true;

        // on ajoute les items dans le combo
        foreach (eNumTypeZone ezp in Enum.GetValues(typeof(eNumTypeZone)))
        {
            if (ezp == eNumTypeZone.Donnees_Reference)
            {
                // Reference data entries are added only when a planning is known. Without one,
                // this type has no entry in the list.
                if (_oPlanning is not null)
                {
                    // _oBag must come from the constructor or from this call. Both parameters are
                    // optional, but the bag is dereferenced here.
                    var sDebut = _oBag!.Local.GetText(Asy.Id_Res, "_#1463", "Donnée réf. : ");
                    var listeDonnees = _oPlanning.get_Donnee_Reference_Actives(true);

                    // One entry per active reference data, keyed by the composite code from
                    // CalculTypeZone, so the key carries the data number.
                    foreach (var oConfigDonReference in listeDonnees)
                        cbo_typeZone.AddKey(sDebut + oConfigDonReference.Libelle_Donnee, claDataZoneParametrable.CalculTypeZone(eNumTypeZone.Donnees_Reference, oConfigDonReference.Numero_Donnee, 0, 0, 1));

                    // Libérer les ressources
                    foreach (var oConfigDonReference in listeDonnees)
                    {
                        // Labels and keys are already in the combo, so the loaded configurations
                        // are released.
                        oConfigDonReference.Decharger();
                    }
                }
            }
            else
            {
                var sEnum = claEnumAcces.GetDescription(ezp);
                var sLocalisation = claEnumAcces.GetCodeLocalisation(ezp);

                cbo_typeZone.AddKey(_oBag!.Local.GetText(Asy.Id_Res, sLocalisation, sEnum), ezp);
            }
        }

        // Preselects key 0 while _blnModification still suppresses the confirmation.
        cbo_typeZone.SelectedKey = 0;

        Controle_Localiser();

        Controle_Mettre_A_Echelle();

        // Runs after the combo is filled, because the type label is read from the combo's selected
        // item.
        f_Active_Configuration();

        _blnModification = false;

    }

    /// <summary>
    /// Mettre en échelle les différents contrôles
    /// </summary>
    private void Controle_Mettre_A_Echelle()
    {
        // Scales from the designer reference of 6x13 in font mode or 96 in DPI mode. Example: with
        // CurrentAutoScaleDimensions.Width 7.5 in font mode, fltResize is 1.25 and a width of 567
        // becomes 709 (708.75 rounded).
        float fltResize;

        // Dimensions not yet known: no scaling.
        if (CurrentAutoScaleDimensions.IsEmpty)
        {
            fltResize = 1;
        }
        // On utilise la hauteur d'une fonte de référence (6*13 pour la fonte MS Sans Serif 8.25pt)
        // pour déterminer l'échelle
        else if (AutoScaleMode == System.Windows.Forms.AutoScaleMode.Font)
        {
            fltResize = CurrentAutoScaleDimensions.Width / 6;
            var fltheight = CurrentAutoScaleDimensions.Height / 13;
        }
        else if (AutoScaleMode == System.Windows.Forms.AutoScaleMode.Dpi)
        {
            // On utilise le Dpi par défaut (96) pour déterminer l'échelle
            fltResize = CurrentAutoScaleDimensions.Width / 96;
            var fltheight = CurrentAutoScaleDimensions.Height / 96;
        }
        else
        {
            fltResize = 1;
        }

        // Redimensionnement de chaque élément en fonction du paramètre fltResize
        Width = (int)System.Math.Round(Width * fltResize);

        txt_ZoneParametrable.BoxWidth = (int)System.Math.Round(txt_ZoneParametrable.BoxWidth / fltResize);

        // Math.Round rounds halves to even by default, so 100.5 gives 100.
        cbo_typeZone.Width = (int)System.Math.Round(cbo_typeZone.Width * fltResize);

    }

    /// <summary>
    /// Localiser le contrôle
    /// </summary>
    private void Controle_Localiser()
    {
        // French keeps the label from the designer or LabelTypeDeZone, and other languages take
        // the resource text. Requires _oBag.
        if (_oBag!.Local.Language != "fr")
            cbo_typeZone.LabelText = _oBag.Local.GetText(Asy.Id_Res, "_#0998", "type");
    }

    /// <summary>
    /// Retourne la chaine libellé correspondant au type de zone configurable
    /// sélectionné pour la saisie.
    /// </summary>
    /// <returns>String : contenu de la zone configurable sélectionné</returns>
    ///<remarks></remarks>
    private string f_getLibelleTypeZone()
    {
        // Builds the display text for the current type, and returns an empty string when the zone
        // has no name. For Texte, Entier and the default case it also selects the base type in the
        // combo to read its localized label.
        var s = string.Empty;
        var oRef = new claAppGestionConfigDonneeReference(_oBag!, _oPlanning);
        var oFonction = new claAppGestionMethodeCalcul(_oBag!, _oPlanning);
        // The switch uses the current key, while the reference data number is read from
        // _TypeParam_Courant. Both must describe the same type.
        var oParam = new claTypeParamComplexe(_lngCleCourante);

        // Activation du mode Lecture Seule
        oRef.Lecture_Seule = true;
        oFonction.Lecture_Seule = true;

        // Si aucun contenu dans la zone de texte alors retourne une chaine vide
        if (string.IsNullOrWhiteSpace((string?)txt_ZoneParametrable.Value))
        {
            s = string.Empty;
            return s;
        }
        else
        {
            var Type_Zone = claDataZoneParametrable.GetTypeZone(_TypeParam_Courant.TypeParam);

            switch (oParam.TypeZone)
            {
                case eNumTypeZone.Donnees_Reference: // Donnée de référence
                    if (oRef.Charger(_TypeParam_Courant.NumDonneeRef))
                        s = _oBag!.Local.GetText(Asy.Id_Res, "_#1463", "Donnée réf. : ") + oRef.Libelle_Donnee;
                    break;
                case eNumTypeZone.Lancement_Application: // lancement d'application
                    if (oFonction.Charger(oParam.NumFonction))
                        s = _oBag!.Local.GetText(Asy.Id_Res, "_#1669", "Lancement app. : ") + oFonction.Libelle;
                    break;
                case eNumTypeZone.Donnee_Programmable: // donnée programmable
                    // The second Charger reuses oFonction, so after the computation label is
                    // appended, the colour function label is appended next.
                    if (oFonction.Charger(oParam.NumFonction))
                        s = _oBag!.Local.GetText(Asy.Id_Res, "_#1670", "Donnée prog. : ") + oFonction.Libelle;

                    if (oFonction.Charger(oParam.NumFonctionCoul))
                        s += _oBag!.Local.GetText(Asy.Id_Res, "_#1671", " / Coul : ") + oFonction.Libelle;
                    break;
                case eNumTypeZone.Texte:
                    if (oFonction.Charger(oParam.NumFonctionCoul))
                        s = _oBag!.Local.GetText(Asy.Id_Res, "_#1672", "Texte / Coul. : ") + oFonction.Libelle;
                    else
                    {
                        // Setting SelectedKey raises SelectedIndexChanged. It reaches the
                        // confirmation only when _blnModification is false and a loaded value
                        // exists.
                        cbo_typeZone.SelectedKey = oParam.TypeZone;

                        if (cbo_typeZone.SelectedItem is not null)
                            s = cbo_typeZone.SelectedItem.ToString() ?? "";
                    }
                    break;
                case eNumTypeZone.Entier:
                    if (oFonction.Charger(oParam.NumFonctionCoul))
                        s = _oBag!.Local.GetText(Asy.Id_Res, "_#1673", "Entier / Coul. : ") + oFonction.Libelle;
                    else
                    {
                        cbo_typeZone.SelectedKey = oParam.TypeZone;

                        if (cbo_typeZone.SelectedItem is not null)
                            s = cbo_typeZone.SelectedItem.ToString() ?? "";
                    }
                    break;
                default:
                    // Decoding the current parameter first means the label is taken from the combo
                    // entry for its base type. The colour function, if any, is appended after it.
                    oParam.Decode((eNumTypeZone)_TypeParam_Courant.TypeParam);
                    cbo_typeZone.SelectedKey = oParam.TypeZone;

                    // on recupere le libelle de la selection
                    if (cbo_typeZone.SelectedItem is not null)
                        s = cbo_typeZone.SelectedItem.ToString() ?? "";

                    if (oFonction.Charger(oParam.NumFonctionCoul))
                        s += _oBag!.Local.GetText(Asy.Id_Res, "_#1671", " / Coul : ") + oFonction.Libelle;
                    break;
            }
        }

        oRef.Decharger();
        oFonction.Decharger();

        return s;
    }

    /// <summary>
    /// Positionner les contrôles
    /// </summary>
    private void f_Positionne_Controles()
    {
        // The type label sits 10 px right of the name box. With the designer values, Right is 4 +
        // 347 = 351, so Left becomes 361. The combo is only aligned on top.
        txt_TypeZone.Left = txt_ZoneParametrable.Right + 10;
        txt_TypeZone.Height = 23;
        txt_ZoneParametrable.Top = 2;
        cbo_typeZone.Top = 2;
        txt_TypeZone.Top = 2;
    }

    /// <summary>
    /// activation de la configuration de la zone de saisie
    /// </summary>
    private void f_Active_Configuration()
    {
        // A blank name resets the current parameter to the loaded one, hides the type label and
        // disables the right button. A type therefore cannot be configured for an unnamed zone.
        if (string.IsNullOrWhiteSpace((string?)txt_ZoneParametrable.Value))
        {
            _TypeParam_Courant = new((long)_TypeParam_Initial.TypeParam);
            txt_ZoneParametrable.RbtnEnabled = false;
            txt_TypeZone.Visible = false;
        }
        else
        {
            txt_TypeZone.Visible = true;
            txt_ZoneParametrable.RbtnEnabled = true;
        }

        // Runs on every TextChanged, so the type label follows the name as it is typed.
        txt_TypeZone.Value = f_getLibelleTypeZone();
    }

    /// <summary>
    /// afficher le formulaire de configuration de la zone de saisie
    /// </summary>
    private void f_Affiche_Configuration()
    {
        var oPosition = new System.Drawing.Point();
        // Requires a bag, a Parent and a ParentForm. The form opens with the current type and the
        // attached element type.
        var frm = new frm_ConfigZoneParametrable(_oBag!, _oPlanning);

        frm.Type_Zone = (eNumTypeZone)_lngCleCourante;
        frm.Formulaire_Configurer(_eTypeElementAttache);

        frm.TopMost = true;

        // Location is relative to Parent, so it is converted to screen coordinates. The form opens
        // level with the control, to the right of the name box.
        oPosition = Parent.PointToScreen(Location);
        frm.Top = oPosition.Y;
        frm.Left = oPosition.X + txt_ZoneParametrable.Width;

        // Any result other than OK leaves key and parameter unchanged.
        if (frm.ShowDialog(ParentForm) == System.Windows.Forms.DialogResult.OK)
        {
            _TypeParam_Courant = new(_lngCleCourante);
            if (f_Controle_Transformation((int)frm.Type_Zone))
            {
                _lngCleCourante = (int)frm.Type_Zone;
                _TypeParam_Courant = new(_lngCleCourante);
            }
            else
            {
                _TypeParam_Courant = new(_lngCleCourante);
            }

            txt_TypeZone.Value = f_getLibelleTypeZone();
        }

        // The dialog is released whatever the result.
        frm.Dispose();
    }

    #endregion


    #region "Evenements privés"

    /// <summary>
    /// Si la taille du contrôle change on recadre les différents éléments
    /// </summary>
    /// <remarks></remarks>
    private void ctlZoneParametrable_SizeChanged(object sender, System.EventArgs e)
    {
        f_Positionne_Controles();
    }

    /// <summary>
    /// Modification du type de la zone de saisie.
    /// </summary>
    /// <remarks></remarks>
    private void cbo_typeZone_SelectedIndexChanged(object sender, System.EventArgs e)
    {
        // Runs for user and code changes alike. The check itself returns true while
        // _blnModification is set.
        var Ok = f_Controle_Transformation((int)cbo_typeZone.SelectedKey!);

        if (Ok)
        {
            // During code-driven changes the caller sets the keys itself, so the current key is
            // not overwritten here.
            if (!_blnModification)
            {
                _lngCleCourante = (int)cbo_typeZone.SelectedKey!;
                _TypeParam_Courant = new(_lngCleCourante);
            }
        }
        else
        {
            // Refused change: the previous key is reselected, which raises this handler again with
            // that key.
            cbo_typeZone.SelectedKey = _lngCleCourante;
        }
    }

    /// <summary>
    /// Contrôle de la validité de la transformation et demande confirmation.
    /// </summary>
    /// <param name="p_NewZoneType"></param>
    /// <returns>True = On applique / False  On annule</returns>
    private bool f_Controle_Transformation(int p_NewZoneType)
    {
        // Decides whether a type change is applied: true applies it, false cancels it. A prompt
        // appears only when a value was loaded and the change can lose data. For example, Entier
        // to Decimale2, Date_Heure to Date_Simple and Email to Texte pass without a prompt, while
        // Decimale2 to Entier and Texte to Date_Simple ask first.
        var titre = _oBag!.Local.GetText(Asy.Id_Res, "_#0520", "Modification du type de zone configurable");
        var msg = _oBag.Local.GetText(Asy.Id_Res, "_#0521", "Cette transformation va provoquer la réinitialisation des données.%/Etes-vous sûr de vouloir procéder ?");
        var msg2 = _oBag.Local.GetText(Asy.Id_Res, "_#1464", "Cette modification va transformer une zone de texte en une zone de donnée de référence.");
        msg2 += Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1465", "Voulez-vous conserver les données actuelles ?");
        msg2 += Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1466", "Choisissez 'OUI' pour créer automatiquement les données de référence");
        msg2 += Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1467", "Choisissez 'NON' pour effacer toutes les données");

        var oArg = new EventConfigConfirmation()
        {
            Cancel = false,
            TypeConfirmation = eTypeConfirmation.Modification
        };
        object oSender = this;
        claTypeParamComplexe oNewParam;
        var blnAnnule = false;

        // Si on est en mise à jour on sort
        if (_blnModification)
        {
            // Code-driven changes, such as TypeDeZone, Controle_Initialiser or a combo change
            // raised while this method shows a box, set _blnModification and are accepted without
            // asking.
            return true;
        }

        // Si la valeur initiale est vide on sort
        if (_strValeur_Initiale.Trim().Length == 0)
        {
            // An empty loaded value means there is no data to lose, so any type is accepted.
            // Valeur_Initiale sets this baseline.
            return true;
        }

        // Only the base type of the new code is compared, except for Donnees_Reference, which
        // compares the whole parameter.
        oNewParam = new claTypeParamComplexe(p_NewZoneType);

        // Held true through the event and the message boxes, so combo changes they trigger are not
        // checked again. No return comes before the reset below.
        _blnModification = true;

        // The switch is on the initial type, not the current one. After several changes in a row,
        // the prompt still refers to the data as it was loaded.
        switch (_TypeParam_Initial.TypeZone)
        {
            case eNumTypeZone.Texte: // Texte
                // contrôle si modification du type de zone
                if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone)
                {
                    // Listeners get the zone number before any box is shown. When they set Cancel,
                    // no box is shown and blnAnnule stays false.
                    Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                    if (!oArg.Cancel)
                    {
                        if (oNewParam.TypeZone == eNumTypeZone.Donnees_Reference) // Données de référence
                        {
                            // Texte to reference data is the only case with three choices. Yes
                            // keeps the text to build reference data, No wipes it, and Cancel
                            // aborts. The answer is kept for TransformationZoneParametrable.
                            switch (System.Windows.Forms.MessageBox.Show(ParentForm, msg2, titre, System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Warning))
                            {
                                case System.Windows.Forms.DialogResult.Yes: // conversion texte actuel en donnée de référence
                                    _ActionTransformation_DonneeRef = eActionTransformation.Texte_vers_DonneeRef;
                                    break;
                                case System.Windows.Forms.DialogResult.No: // suppression des données texte => création vierge
                                    _ActionTransformation_DonneeRef = eActionTransformation.RAZ;
                                    break;
                                case System.Windows.Forms.DialogResult.Cancel:
                                    blnAnnule = true;
                                    break;
                            }
                        }
                        else
                        {
                            if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning) == System.Windows.Forms.DialogResult.No)
                                blnAnnule = true;
                        }
                    }
                }
                break;
            case eNumTypeZone.Entier:
            case eNumTypeZone.Decimale2:
            case eNumTypeZone.Decimale3:
                switch (oNewParam.TypeZone)
                {
                    // Reaching the prompt here means the initial type was Decimale2 or Decimale3,
                    // since the inequality rules out Entier to Entier.
                    case eNumTypeZone.Entier:
                        {
                            if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone)
                            {
                                Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                                if (!oArg.Cancel)
                                {
                                    if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning) == System.Windows.Forms.DialogResult.No)
                                        blnAnnule = true;
                                }
                            }
                            break;
                        }

                    default:
                        {
                            // Decimale2 and Decimale3 are not listed, so a change from a numeric
                            // type to either is accepted without a prompt.
                            switch (oNewParam.TypeZone)
                            {
                                case eNumTypeZone.Texte:
                                case eNumTypeZone.Date_Simple:
                                case eNumTypeZone.Date_Heure:
                                case eNumTypeZone.CheckBox:
                                case eNumTypeZone.Email:
                                case eNumTypeZone.Telephone:
                                case eNumTypeZone.Repertoire:
                                case eNumTypeZone.Fichier:
                                case eNumTypeZone.Url:
                                case eNumTypeZone.Donnees_Reference: // Données de référence
                                    {
                                        if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone)
                                        {
                                            Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                                            if (!oArg.Cancel)
                                            {
                                                if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Warning) == System.Windows.Forms.DialogResult.No)
                                                    blnAnnule = true;
                                            }
                                        }
                                        break;
                                    }
                            }

                            break;
                        }
                }

                break;
            case eNumTypeZone.Date_Simple:
                // Every data-holding target is listed, so leaving Date_Simple prompts.
                // Lancement_Application and Donnee_Programmable are not listed and pass silently.
                switch (oNewParam.TypeZone)
                {
                    case eNumTypeZone.Texte: // Texte
                    case eNumTypeZone.Entier: // Entier
                    case eNumTypeZone.Decimale2: // Décimale(2)
                    case eNumTypeZone.Decimale3: // Décimale(3)
                    case eNumTypeZone.Date_Simple: // Date simple
                    case eNumTypeZone.Date_Heure: // Date heure
                    case eNumTypeZone.CheckBox: // Checkbox
                    case eNumTypeZone.Email: // email
                    case eNumTypeZone.Telephone: // téléphone
                    case eNumTypeZone.Repertoire: // répertoire
                    case eNumTypeZone.Fichier: // fichier
                    case eNumTypeZone.Url: // Url internet
                    case eNumTypeZone.Donnees_Reference: // Données de référence
                        {
                            if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone)
                            {
                                Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                                if (!oArg.Cancel)
                                {
                                    if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.No)
                                        blnAnnule = true;
                                }
                            }
                            break;
                        }
                }

                break;
            case eNumTypeZone.Date_Heure:
                // Date_Simple is absent here, so Date_Heure to Date_Simple is accepted without a
                // prompt.
                switch (oNewParam.TypeZone)
                {
                    case eNumTypeZone.Texte: // Texte
                    case eNumTypeZone.Entier: // Entier
                    case eNumTypeZone.Decimale2: // Décimale(2)
                    case eNumTypeZone.Decimale3: // Décimale(3)
                    case eNumTypeZone.Date_Heure: // Date heure
                    case eNumTypeZone.CheckBox: // Checkbox
                    case eNumTypeZone.Email: // email
                    case eNumTypeZone.Telephone: // téléphone
                    case eNumTypeZone.Repertoire: // répertoire
                    case eNumTypeZone.Fichier: // fichier
                    case eNumTypeZone.Url: // Url internet
                    case eNumTypeZone.Donnees_Reference: // Données de référence
                        {
                            if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone)
                            {
                                Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                                if (!oArg.Cancel)
                                {
                                    if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.No)
                                        blnAnnule = true;
                                }
                            }
                            break;
                        }
                }

                break;
            case eNumTypeZone.CheckBox: // Checkbox
                if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone)
                {
                    Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                    if (!oArg.Cancel)
                    {
                        if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.No)
                            blnAnnule = true;
                    }
                }
                break;
            case eNumTypeZone.Email: // email
            case eNumTypeZone.Telephone: // téléphone
            case eNumTypeZone.Repertoire: // répertoire
            case eNumTypeZone.Fichier: // fichier
            case eNumTypeZone.Url: // Url internet
                // Going back to Texte keeps the content as plain text, so it is not confirmed.
                if (_TypeParam_Initial.TypeZone != oNewParam.TypeZone && oNewParam.TypeZone != // si nouvelle valeur = texte, il n'y a pas de problème de transformation
    eNumTypeZone.Texte // Texte
)
                {
                    Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                    if (!oArg.Cancel)
                    {
                        if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.No)
                            blnAnnule = true;
                    }
                }
                break;
            case eNumTypeZone.Donnees_Reference:
                // Equals compares the full parameter, so choosing another reference data set also
                // prompts, not only a change of base type.
                if (!_TypeParam_Initial.Equals(oNewParam))
                {
                    Controle_Donnees_ZoneParametrable?.Invoke(ref oSender, _intNumeroZone, ref oArg);
                    if (!oArg.Cancel)
                    {
                        if (System.Windows.Forms.MessageBox.Show(ParentForm, msg, titre, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation) == System.Windows.Forms.DialogResult.No)
                            blnAnnule = true;
                    }
                }
                break;
            // No confirmation for these initial types, whatever the new type.
            case eNumTypeZone.Lancement_Application:
                break;
            case eNumTypeZone.Donnee_Programmable:
                break;
        }
        _blnModification = false;
        // A No on either box, or a Cancel on the three-choice box, makes this false. The combo
        // handler then reselects the previous key.
        return !blnAnnule;


    }

    /// <summary>
    /// Transformation de la donnée en fonction du nouveau type de zone
    /// </summary>
    /// <param name="p_TypeZone_Ancien">Ancien type de zone</param>
    /// <returns>Code action demandée (1= Remise à zero)</returns>
    /// <remarks></remarks>
    public eActionTransformation TransformationZoneParametrable(long p_TypeZone_Ancien)
    {
        // Mirrors the prompts of f_Controle_Transformation, but compares the given old code with
        // the current parameter. Every pair that was accepted silently returns Aucune, for example
        // Entier to Decimale3 or Url to Texte.
        var oAncienTypeZone = new claTypeParamComplexe(p_TypeZone_Ancien);

        switch (oAncienTypeZone.TypeZone)
        {
            case eNumTypeZone.Texte: // Texte
                if (oAncienTypeZone.TypeZone != _TypeParam_Courant.TypeZone)
                {
                    if (_TypeParam_Courant.TypeZone == eNumTypeZone.Donnees_Reference) // Données de référence
                        return _ActionTransformation_DonneeRef;
                    return eActionTransformation.RAZ;
                }
                break;
            // Nombre entier ou décimaux en anciens types => aucun impact sur la donnée existante
            case eNumTypeZone.Entier:
            case eNumTypeZone.Decimale2:
            case eNumTypeZone.Decimale3:
                switch (_TypeParam_Courant.TypeZone)
                {
                    // Decimale2 and Decimale3 are not listed, so a numeric to decimal change
                    // returns Aucune, matching the silent acceptance in the check.
                    case eNumTypeZone.Texte: // Texte
                    case eNumTypeZone.Entier: // Entier
                    case eNumTypeZone.Date_Simple: // Date simple
                    case eNumTypeZone.Date_Heure: // Date heure
                    case eNumTypeZone.CheckBox: // Checkbox
                    case eNumTypeZone.Email: // email
                    case eNumTypeZone.Telephone: // téléphone
                    case eNumTypeZone.Repertoire: // répertoire
                    case eNumTypeZone.Fichier: // fichier
                    case eNumTypeZone.Url: // Url internet
                    case eNumTypeZone.Donnees_Reference: // Données de référence
                        {
                            if (oAncienTypeZone.TypeZone != _TypeParam_Courant.TypeZone)
                                return eActionTransformation.RAZ;
                            break;
                        }
                }

                break;
            case eNumTypeZone.Date_Simple:
                switch (_TypeParam_Courant.TypeZone)
                {
                    case eNumTypeZone.Texte: // Texte
                    case eNumTypeZone.Entier: // Entier
                    case eNumTypeZone.Decimale2: // Décimale(2)
                    case eNumTypeZone.Decimale3: // Décimale(3)
                    case eNumTypeZone.Date_Simple: // Date simple
                    case eNumTypeZone.Date_Heure: // Date heure
                    case eNumTypeZone.CheckBox: // Checkbox
                    case eNumTypeZone.Email: // email
                    case eNumTypeZone.Telephone: // téléphone
                    case eNumTypeZone.Repertoire: // répertoire
                    case eNumTypeZone.Fichier: // fichier
                    case eNumTypeZone.Url: // Url internet
                    case eNumTypeZone.Donnees_Reference: // Données de référence
                        {
                            if (oAncienTypeZone.TypeZone != _TypeParam_Courant.TypeZone)
                                return eActionTransformation.RAZ;
                            break;
                        }
                }

                break;
            case eNumTypeZone.Date_Heure:
                // Date_Simple is absent, so Date_Heure to Date_Simple returns Aucune.
                switch (_TypeParam_Courant.TypeZone)
                {
                    case eNumTypeZone.Texte: // Texte
                    case eNumTypeZone.Entier: // Entier
                    case eNumTypeZone.Decimale2: // Décimale(2)
                    case eNumTypeZone.Decimale3: // Décimale(3)
                    case eNumTypeZone.Date_Heure: // Date heure
                    case eNumTypeZone.CheckBox: // Checkbox
                    case eNumTypeZone.Email: // email
                    case eNumTypeZone.Telephone: // téléphone
                    case eNumTypeZone.Repertoire: // répertoire
                    case eNumTypeZone.Fichier: // fichier
                    case eNumTypeZone.Url: // Url internet
                    case eNumTypeZone.Donnees_Reference: // Données de référence
                        {
                            if (oAncienTypeZone.TypeZone != _TypeParam_Courant.TypeZone)
                                return eActionTransformation.RAZ;
                            break;
                        }
                }

                break;
            case eNumTypeZone.CheckBox: // Checkbox
                if (oAncienTypeZone.TypeZone != _TypeParam_Courant.TypeZone)
                    return eActionTransformation.RAZ;
                else
                    return eActionTransformation.Aucune;
            case eNumTypeZone.Email: // email
            case eNumTypeZone.Telephone: // téléphone
            case eNumTypeZone.Repertoire: // répertoire
            case eNumTypeZone.Fichier: // fichier
            case eNumTypeZone.Url: // Url internet
                // si nouvelle valeur = texte, il n'y a pas de problème de transformation
                if (_TypeParam_Courant.TypeZone != eNumTypeZone.Texte && oAncienTypeZone.TypeZone != _TypeParam_Courant.TypeZone)
                    return eActionTransformation.RAZ;
                break;
            case eNumTypeZone.Donnees_Reference:
                // Full-parameter comparison, as in the check, so a different reference data set
                // returns RAZ.
                if (!_TypeParam_Courant.Equals(oAncienTypeZone))
                    return eActionTransformation.RAZ;
                break;
        }

        return eActionTransformation.Aucune;

    }

    #endregion


    #region "Actions boutons de la zone de saisie"

    private void txt_ZoneParametrable_RightButtonClick(object sender, System.EventArgs e)
    {
        f_Affiche_Configuration();
    }

    private void txt_ZoneParametrable_TextChanged(object sender, System.EventArgs e)
    {
        f_Active_Configuration();
    }

    #endregion

    #region enums
    /// <summary>
    /// Declaration des Constances Publiques
    /// </summary>
    /// <remarks></remarks>
    public enum eActionTransformation
    {
        /// <summary>
        /// Aucune 
        /// </summary>
        Aucune = 0,
        /// <summary>
        /// Remise à zéro
        /// </summary>
        RAZ = 1,
        /// <summary>
        /// de Texte vers donnée réf
        /// </summary>
        Texte_vers_DonneeRef = 2,
        /// <summary>
        /// obsolète
        /// </summary>
        From_Texte = 3
    }
    #endregion
}
