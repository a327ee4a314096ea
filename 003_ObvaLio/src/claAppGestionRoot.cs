/*
 * Serves as the shared base for editing one DataRow held in _rowDetail. Subclasses implement
 * loading, validation, saving and duplication, and this class keeps a snapshot of the row's values
 * so edits can be detected, cancelled or reset. Change tracking needs f_SauvegardeData to have
 * stored that snapshot first: f_ControleDataModifiees compares against it, Annuler and RAZ write
 * it back, and Decharger discards it with the row. Prompts go out through the Message and
 * Message_Court events, and handlers answer by setting Retour on an AppGestionArg. Static helpers
 * build DataTable.Select filter strings, and instance helpers renumber an order column and assign
 * palette colors to rows of _dtSource.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using CalreVo.Kernel;
namespace ObvaLio
{
    public abstract class claAppGestionRoot
    {
        /// <summary>
        /// Raised through f_Actualise_Affichage, which passes this instance as the sender.
        /// </summary>
        public delegate void Actualise_AffichageEventHandler(object sender, eTypeActualisation eType);

        /// <summary>
        /// Handlers answer the prompt by setting Retour on p_Args; if they leave it at None,
        /// f_Message returns Abort.
        /// </summary>
        public delegate void MessageEventHandler(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxOptions p_Options, MessageBoxDefaultButton p_BouttonDefaut, MessageBoxIcon p_Icon, AppGestionArg p_Args);

        /// <summary>
        /// Short form used by f_Message_Court; as with the long form, a Retour left at None becomes
        /// Abort.
        /// </summary>
        public delegate void Message_CourtEventHandler(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxIcon p_Icon, AppGestionArg p_Args);

        /// <summary>
        /// Source of localized text for the f_Message_Objet_* helpers; only the two-argument
        /// constructor sets it.
        /// </summary>
        protected claBag _oBag;

        protected AppLayer.ClaAppPlanning _oPlanning;

        /// <summary>
        /// True while a row is loaded; Nom and Annuler check it, and Decharger and Annuler clear
        /// it.
        /// </summary>
        protected bool _blnCharger;

        /// <summary>
        /// Title and text of the last prompt; the f_Message and f_Message_Court overloads that take
        /// no text reuse these values.
        /// </summary>
        protected string _strTitre;

        protected string _strMessage;

        protected bool _blnValide;

        protected bool _blnNouveau;

        /// <summary>
        /// When false, Decharger and Annuler leave the row's edit state untouched.
        /// </summary>
        protected bool _blnEdition;

        /// <summary>
        /// When false, the message helpers answer on their own and raise no event.
        /// </summary>
        private bool _blnActiveGestionMessages;

        protected bool _blnModifier;

        /// <summary>
        /// While true, f_SauvegardeData takes no snapshot and f_ControleDataModifiees reports no
        /// change.
        /// </summary>
        protected bool _blnLectureSeule;

        /// <summary>
        /// Sort and filter the color helpers use to select rows of _dtSource; a blank filter
        /// selects all current rows.
        /// </summary>
        protected string _strTriDefaut;

        protected string _strFiltreDefaut;

        /// <summary>
        /// Table whose rows the order and color helpers read and edit.
        /// </summary>
        protected DataTable _dtSource;

        protected string _strNomChampCode;

        protected string _strNomChampLibelle;

        /// <summary>
        /// Name of the column that holds a color as an ARGB int; Action_Gestion_Couleur does
        /// nothing while it is null or empty.
        /// </summary>
        protected string _strNomChampCouleur;

        protected DataRow _rowDetail;

        protected string _strCodeDupliquer;

        /// <summary>
        /// Copy of _rowDetail's values, indexed like the table's columns, taken by
        /// f_SauvegardeData; Annuler and RAZ write it back and f_ControleDataModifiees compares
        /// against it.
        /// </summary>
        protected object[] _ItemArray;

        /// <summary>
        /// Annuler and RAZ copy _ItemArray back only while this is true; Decharger clears it.
        /// </summary>
        protected bool _blnItemArrayValide;

        /// <summary>
        /// When true, the palette goes through Transforme before any color is chosen.
        /// </summary>
        protected bool _blnTransformePalette;

        /// <summary>
        /// Column indexes that f_ControleDataModifiees ignores when it looks for changes.
        /// </summary>
        protected List<int> _lstIDChampsExclus;

        /// <summary>
        /// Column indexes that Annuler leaves as they are instead of restoring them from the
        /// snapshot.
        /// </summary>
        protected List<int> _lstIDChampsNonAnnulable;

        /// <summary>
        /// Key column indexes; Annuler skips them, but RAZ restores them.
        /// </summary>
        protected List<int> _lstIDChampsCles;

        public bool Lecture_Seule
        {
            get
            {
                return _blnLectureSeule;
            }
            set
            {
                _blnLectureSeule = value;
            }
        }

        public virtual DataRow Enregistrement
        {
            get
            {
                return _rowDetail;
            }
        }

        public bool EstModifie
        {
            get
            {
                return _blnModifier;
            }
        }

        public string Code_Dupliquer
        {
            get
            {
                return _strCodeDupliquer;
            }
        }

        public bool EstCharger
        {
            get
            {
                return _blnCharger;
            }
        }

        public bool EstNouveau
        {
            get
            {
                return _blnNouveau;
            }
        }

        public bool EstValide
        {
            get
            {
                return _blnValide;
            }
        }

        public string Dernier_Message
        {
            get
            {
                return _strMessage;
            }
        }

        public bool Active_Evenement_Message
        {
            get
            {
                return _blnActiveGestionMessages;
            }
            set
            {
                _blnActiveGestionMessages = value;
            }
        }

        /// <summary>
        /// Returns the snapshot array itself, so a caller that changes it also changes what Annuler
        /// and RAZ restore.
        /// </summary>
        public object[] Tableau_Sauvegarde
        {
            get
            {
                return _ItemArray;
            }
        }

        public abstract bool Charger(object p_Code);

        public abstract bool Decharger();

        public abstract bool Valider(ref int p_intCodeRetour);

        public abstract bool Ajouter(string p_Code);

        public abstract bool Supprimer();

        public abstract bool Enregistrer();

        public abstract bool Dupliquer(object p_Code);

        public abstract bool Controle_Unicite(string p_Code, string p_Libelle);

        public event MessageEventHandler Message;

        public event Message_CourtEventHandler Message_Court;

        public event Actualise_AffichageEventHandler Actualise_Affichage;

        /// <summary>
        /// Leaves _oBag, _oPlanning, _strTriDefaut and _strNomChampCouleur null, so the message
        /// helpers that read _oBag need the two-argument constructor.
        /// </summary>
        public claAppGestionRoot()
        {
            _blnCharger = false;
            _blnValide = false;
            _blnModifier = false;
            _strCodeDupliquer = string.Empty;
            _blnActiveGestionMessages = true;
            _strNomChampCode = string.Empty;
            _strNomChampLibelle = string.Empty;
            _blnEdition = true;
            _strFiltreDefaut = string.Empty;
            _strMessage = string.Empty;
            _blnTransformePalette = false;
            _blnItemArrayValide = false;
            _lstIDChampsExclus = new List<int>();
            _lstIDChampsCles = new List<int>();
            _lstIDChampsNonAnnulable = new List<int>();
        }

        public claAppGestionRoot(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : this()
        {
            _oBag = p_oBag;
            _oPlanning = p_oPlanning;
        }

        /// <summary>
        /// The row and its table belong to the UI thread, so nothing is unloaded here; callers
        /// unload with Decharger.
        /// </summary>
        ~claAppGestionRoot()
        {
        }

        /// <summary>
        /// Tests flags with a bitwise AND, so a mask such as DataRowState.Added |
        /// DataRowState.Modified matches a row in either state; with no row loaded the result is
        /// false.
        /// </summary>
        protected bool TestRowState(DataRowState dataRowState)
        {
            if (_rowDetail == null)
            {
                return false;
            }

            return (_rowDetail.RowState & dataRowState) > 0;
        }

        /// <summary>
        /// Drops the snapshot first. A pending edit is then cancelled only when a row is loaded,
        /// has no column errors and editing is enabled, and any exception from CancelEdit is
        /// ignored. Finally the row reference and the loaded and valid flags are cleared, and the
        /// result is always true.
        /// </summary>
        public virtual bool Decharger(bool p_blnForce)
        {
            _ItemArray = null;
            _blnItemArrayValide = false;
            if (Enregistrement != null && _rowDetail.GetColumnsInError().Length == 0 && _blnEdition)
            {
                try
                {
                    _rowDetail.CancelEdit();
                }
                catch
                {
                }
            }

            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            return true;
        }

        /// <summary>
        /// Undoes edits on the loaded row. A deleted or detached row is cancelled and dropped,
        /// which ends the loaded state. Any other row has its edit cancelled if it is new, then
        /// gets the snapshot written back, and editing is reopened. Exceptions in that branch are
        /// swallowed, and the modified flag is cleared in every case.
        /// </summary>
        public virtual bool Annuler()
        {
            if (_blnCharger && Enregistrement != null && _blnEdition)
            {
                if (Enregistrement.RowState == DataRowState.Deleted || Enregistrement.RowState == DataRowState.Detached)
                {
                    Enregistrement.CancelEdit();
                    _blnCharger = false;
                    _blnValide = false;
                    _blnNouveau = false;
                    _rowDetail = null;
                }
                else
                {
                    try
                    {
                        if (_blnNouveau)
                        {
                            Enregistrement.CancelEdit();
                        }

                        // Key, read-only and non-cancellable columns keep their current value;
                        // with keys {0} and a three-column snapshot, only columns 1 and 2 are
                        // restored.
                        if (_ItemArray != null & _blnItemArrayValide)
                        {
                            int intDernierIndex = _ItemArray.Length - 1;
                            for (int i = 0; i <= intDernierIndex; i++)
                            {
                                if (!_lstIDChampsCles.Contains(i) && !Enregistrement.Table.Columns[i].ReadOnly &&
                                    !_lstIDChampsNonAnnulable.Contains(i))
                                {
                                    Enregistrement[Enregistrement.Table.Columns[i].ColumnName] = _ItemArray[i];
                                }
                            }

                            Enregistrement.EndEdit();
                        }

                        // Reopens an edit after the restored values are committed, so a later
                        // CancelEdit in Decharger or Annuler has an edit to cancel.
                        Enregistrement.BeginEdit();
                    }
                    catch
                    {
                    }

                    _blnNouveau = false;
                }
            }

            _blnModifier = false;
            return true;
        }

        /// <summary>
        /// Writes the whole snapshot back by column index and commits it. Unlike Annuler it also
        /// restores key and non-cancellable columns and skips only read-only ones. It does nothing
        /// without a valid snapshot.
        /// </summary>
        public void RAZ()
        {
            if (_ItemArray != null & _blnItemArrayValide)
            {
                int intDernierIndex = _ItemArray.Length - 1;
                for (int i = 0; i <= intDernierIndex; i++)
                {
                    if (!Enregistrement.Table.Columns[i].ReadOnly)
                    {
                        Enregistrement[i] = _ItemArray[i];
                    }
                }

                Enregistrement.EndEdit();
            }
        }

        /// <summary>
        /// Builds "code - label" from the columns named in _strNomChampCode and
        /// _strNomChampLibelle, so code 12 and label Paris give "12 - Paris"; the result is empty
        /// when nothing is loaded or either name is blank.
        /// </summary>
        public virtual string Nom()
        {
            string result = string.Empty;
            if (EstCharger && _strNomChampCode.Trim().Length > 0 && _strNomChampLibelle.Trim().Length > 0)
            {
                result = Enregistrement[_strNomChampCode] + " - " + Enregistrement[_strNomChampLibelle]?.ToString();
            }

            return result;
        }

        /// <summary>
        /// The base returns an empty list, and subclasses can override it.
        /// </summary>
        public virtual List<sElementSource> getListeReference()
        {
            return new List<sElementSource>();
        }

        /// <summary>
        /// Stores the text and title so the shorter overload and Dernier_Message can read them.
        /// </summary>
        protected DialogResult f_Message_Court(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxIcon p_Icon)
        {
            _strMessage = p_strMessage;
            _strTitre = p_strTitre;
            return f_Message_Court(p_Boutons, p_Icon);
        }

        /// <summary>
        /// With messages disabled, the prompt is answered automatically: Yes for YesNo and OK for
        /// any other buttons. With no subscriber, or when the handler leaves Retour at None, the
        /// answer is Abort, so a check for OK or Yes fails.
        /// </summary>
        protected DialogResult f_Message_Court(MessageBoxButtons p_Boutons, MessageBoxIcon p_Icon)
        {
            DialogResult retour;
            AppGestionArg p_Args = new AppGestionArg();
            if (!_blnActiveGestionMessages)
            {
                if (p_Boutons == MessageBoxButtons.YesNo)
                {
                    return DialogResult.Yes;
                }

                return DialogResult.OK;
            }

            if (this.Message_Court == null)
            {
                return DialogResult.Abort;
            }

            this.Message_Court(_strMessage, _strTitre, p_Boutons, p_Icon, p_Args);
            retour = p_Args.Retour;
            if (retour == DialogResult.None)
            {
                retour = DialogResult.Abort;
            }

            return retour;
        }

        protected DialogResult f_Message(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutons, MessageBoxOptions p_Options, MessageBoxDefaultButton p_BoutonDefaut, MessageBoxIcon p_Icon)
        {
            _strMessage = p_strMessage;
            _strTitre = p_strTitre;
            return f_Message(p_Boutons, p_Options, p_BoutonDefaut, p_Icon);
        }

        /// <summary>
        /// Unlike f_Message_Court, disabled messages always give OK whatever the buttons. A missing
        /// subscriber is not tested separately: Retour stays None and becomes Abort.
        /// </summary>
        protected DialogResult f_Message(MessageBoxButtons p_Boutons, MessageBoxOptions p_Options, MessageBoxDefaultButton p_BoutonDefaut, MessageBoxIcon p_Icon)
        {
            DialogResult retour;
            AppGestionArg p_Args = new AppGestionArg();
            if (!_blnActiveGestionMessages)
            {
                return DialogResult.OK;
            }

            this.Message?.Invoke(_strMessage, _strTitre, p_Boutons, p_Options, p_BoutonDefaut, p_Icon, p_Args);

            retour = p_Args.Retour;
            if (retour == DialogResult.None)
            {
                retour = DialogResult.Abort;
            }

            return retour;
        }

        /// <summary>
        /// Each f_Message_Objet_* helper loads a message and a shared title through
        /// _oBag.Local.GetText and shows them as an OK prompt with the Hand icon.
        /// </summary>
        protected object f_Message_Objet_Non_Charger()
        {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0380", "Object non chargé");
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0381", "Contrôle de gestion");
            return f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        protected object f_Message_Objet_Non_Valider()
        {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0382", "L'enregistrement n'est pas valide");
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0381", "Contrôle de gestion");
            return f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        protected object f_Message_Objet_Non_Creer()
        {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0383", "L'enregistrement n'a pas été créé");
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0381", "Contrôle de gestion");
            return f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        /// <summary>
        /// A non-empty p_Message goes after the base text, a colon and a new line.
        /// </summary>
        protected object f_Message_Objet_Non_Enregistrer(string p_Message = "")
        {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0384", "Objet non enregistré");
            if (p_Message.Length > 0)
            {
                _strMessage = _strMessage + " :" + Environment.NewLine + p_Message;
            }

            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0381", "Contrôle de gestion");
            return f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        /// <summary>
        /// Does nothing when there are no subscribers to Actualise_Affichage.
        /// </summary>
        protected void f_Actualise_Affichage(eTypeActualisation eType)
        {
            if (Actualise_Affichage != null)
            {
                Actualise_Affichage(this, eType);
            }
        }

        /// <summary>
        /// Builds one filter fragment, " column op value", for DataTable.Select. Strings go through
        /// SqlTools.PrepareString, and the listed integer, bool, float and byte types are appended
        /// as given. DateTime values are parsed and formatted by SqlTools; double values are parsed
        /// as decimal and formatted by SqlTools. Other column types, or a null column or value,
        /// give an empty string. For example, an int column Ordre with value "3" and operator
        /// "&gt;" gives " Ordre &gt; 3".
        /// </summary>
        protected static string AddFiltre(DataColumn p_Colonne, string p_strValeur, string p_strCondition)
        {
            string result = string.Empty;
            if (p_strValeur == null || p_Colonne == null)
            {
                return result;
            }

            Type dataType = p_Colonne.DataType;
            if (dataType == typeof(string))
            {
                result = " " + p_Colonne.ColumnName + " " + p_strCondition + " " +
                         SqlTools.PrepareString(p_strValeur, true);
            }
            else if (dataType == typeof(int) || dataType == typeof(bool) || dataType == typeof(short) || dataType == typeof(int) ||
                     dataType == typeof(long) || dataType == typeof(float) || dataType == typeof(byte))
            {
                result = " " + p_Colonne.ColumnName + " " + p_strCondition + " " + p_strValeur;
            }
            else if (dataType == typeof(DateTime))
            {
                result = " " + p_Colonne.ColumnName + " " + p_strCondition + " " +
                         SqlTools.PrepareDateTime(DateTime.Parse(p_strValeur));
            }
            else if (dataType == typeof(double))
            {
                result = " " + p_Colonne.ColumnName + " " + p_strCondition + " " +
                         SqlTools.PrepareDecimal(decimal.Parse(p_strValeur));
            }

            return result;
        }

        /// <summary>
        /// Appends an equality fragment to p_strFiltre. It is joined by " AND ", or by " OR " when
        /// p_blnOR is set, and gets no joiner when the filter is empty. The other AddFiltre*
        /// helpers below work the same way with their own operator. ToString is called on
        /// p_strValeur, so it must not be null, and the result is always true.
        /// </summary>
        protected static bool AddFiltreEgale(DataColumn p_Colonne, ref string p_strFiltre, object p_strValeur,
            bool p_blnOR = false)
        {
            if (p_blnOR)
            {
                if (p_strFiltre.ToString().Length > 0)
                {
                    p_strFiltre += " OR ";
                }
            }
            else if (p_strFiltre.ToString().Length > 0)
            {
                p_strFiltre += " AND ";
            }

            p_strFiltre += AddFiltre(p_Colonne, p_strValeur.ToString(), "=");
            return true;
        }

        protected static bool AddFiltreDifferent(DataColumn p_Colonne, ref string p_strFiltre, object p_strValeur,
            bool p_blnOR = false)
        {
            if (p_blnOR)
            {
                if (p_strFiltre.ToString().Length > 0)
                {
                    p_strFiltre += " OR ";
                }
            }
            else if (p_strFiltre.ToString().Length > 0)
            {
                p_strFiltre += " AND ";
            }

            p_strFiltre += AddFiltre(p_Colonne, p_strValeur.ToString(), "<>");
            return true;
        }

        protected static bool AddFiltreSuperieur(DataColumn p_Colonne, ref string p_strFiltre, object p_strValeur,
            bool p_blnOR = false)
        {
            if (p_blnOR)
            {
                if (p_strFiltre.ToString().Length > 0)
                {
                    p_strFiltre += " OR ";
                }
            }
            else if (p_strFiltre.ToString().Length > 0)
            {
                p_strFiltre += " AND ";
            }

            p_strFiltre += AddFiltre(p_Colonne, p_strValeur.ToString(), ">");
            return true;
        }

        protected static bool AddFiltreSuperieurEgale(DataColumn p_Colonne, ref string p_strFiltre, object p_strValeur,
            bool p_blnOR = false)
        {
            if (p_blnOR)
            {
                if (p_strFiltre.ToString().Length > 0)
                {
                    p_strFiltre += " OR ";
                }
            }
            else if (p_strFiltre.ToString().Length > 0)
            {
                p_strFiltre += " AND ";
            }

            p_strFiltre += AddFiltre(p_Colonne, p_strValeur.ToString(), ">=");
            return true;
        }

        protected static bool AddFiltreInferieurEgale(DataColumn p_Colonne, ref string p_strFiltre, object p_strValeur,
            bool p_blnOR = false)
        {
            if (p_blnOR)
            {
                if (p_strFiltre.ToString().Length > 0)
                {
                    p_strFiltre += " OR ";
                }
            }
            else if (p_strFiltre.ToString().Length > 0)
            {
                p_strFiltre += " AND ";
            }

            p_strFiltre += AddFiltre(p_Colonne, p_strValeur.ToString(), "<=");
            return true;
        }

        /// <summary>
        /// Unlike its siblings, this returns a boxed true rather than a bool.
        /// </summary>
        protected static object AddFiltreInferieur(DataColumn p_Colonne, ref string p_strFiltre, object p_strValeur,
            bool p_blnOR = false)
        {
            if (p_blnOR)
            {
                if (p_strFiltre.ToString().Length > 0)
                {
                    p_strFiltre += " OR ";
                }
            }
            else if (p_strFiltre.ToString().Length > 0)
            {
                p_strFiltre += " AND ";
            }

            p_strFiltre += AddFiltre(p_Colonne, p_strValeur.ToString(), "<");
            return true;
        }

        /// <summary>
        /// Two DBNull values count as equal, a DBNull against any value counts as different, and
        /// everything else falls back to Equals; p_A must not be null.
        /// </summary>
        public static bool ColumnEqual(object p_A, object p_B)
        {
            if (p_A is DBNull && p_B is DBNull)
            {
                return true;
            }

            if (p_A is DBNull || p_B is DBNull)
            {
                return false;
            }

            return p_A.Equals(p_B);
        }

        /// <summary>
        /// Sorts current rows by the column so equal values sit next to each other, then keeps a
        /// value only when it differs from the one before; sorted values A, A, B give [A, B].
        /// </summary>
        public static List<object> SelectDistinct(DataTable p_dtSource, string p_strNomChamp)
        {
            List<object> lstValeurs = new List<object>();
            object oValeurPrecedente = null;
            DataRow[] rows = p_dtSource.Select("", p_strNomChamp, DataViewRowState.CurrentRows);
            foreach (DataRow row in rows)
            {
                if (oValeurPrecedente == null || !ColumnEqual(oValeurPrecedente, row[p_strNomChamp]))
                {
                    oValeurPrecedente = row[p_strNomChamp];
                    lstValeurs.Add(oValeurPrecedente);
                }
            }

            return lstValeurs;
        }

        /// <summary>
        /// Moves every row whose order is above p_IntOrdre and above 0 down by one, then lets
        /// Gestion_Controle_Ordre separate any duplicates. With orders 1, 2, 4, 5 and p_IntOrdre 3,
        /// rows 4 and 5 become 3 and 4. Returns false if anything throws.
        /// </summary>
        protected bool Gestion_Decalage_Ordre(DataColumn p_Col, int p_IntOrdre)
        {
            string p_strFiltre = string.Empty;
            try
            {
                AddFiltreSuperieur(p_Col, ref p_strFiltre, p_IntOrdre);
                AddFiltreSuperieur(p_Col, ref p_strFiltre, 0);
                DataRow[] rows = _dtSource.Select(p_strFiltre, p_Col.ColumnName, DataViewRowState.CurrentRows);
                foreach (DataRow row in rows)
                {
                    row.BeginEdit();
                    row[p_Col.ColumnName] = Operators.SubtractObject(row[p_Col.ColumnName], 1);
                    row.EndEdit();
                }

                Gestion_Controle_Ordre(p_Col);
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Moves up by one every row equal to or above p_IntOrdre (the two conditions are joined
        /// with OR) before the duplicate check. With orders 1, 2, 3 and p_IntOrdre 2, they become
        /// 1, 3, 4.
        /// </summary>
        protected bool Gestion_Decalage_Ordre_Montant(DataColumn p_Col, int p_IntOrdre)
        {
            string p_strFiltre = string.Empty;
            try
            {
                AddFiltreEgale(p_Col, ref p_strFiltre, p_IntOrdre, p_blnOR: true);
                AddFiltreSuperieur(p_Col, ref p_strFiltre, p_IntOrdre, p_blnOR: true);
                DataRow[] rows = _dtSource.Select(p_strFiltre, p_Col.ColumnName, DataViewRowState.CurrentRows);
                foreach (DataRow row in rows)
                {
                    row.BeginEdit();
                    row[p_Col.ColumnName] = Operators.AddObject(row[p_Col.ColumnName], 1);
                    row.EndEdit();
                }

                Gestion_Controle_Ordre(p_Col);
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Walks current rows in their initial sorted order and adds one to a row when it equals
        /// the previous row's value after any adjustment. For example, 1, 2, 2, 3 becomes 1, 2, 3,
        /// 4, because the bumped 3 then matches the next row. Values are cast to int, so any other
        /// type throws and the result is false.
        /// </summary>
        protected object Gestion_Controle_Ordre(DataColumn p_Col)
        {
            DataRow rowPrecedente = null;
            try
            {
                DataRow[] rows = _dtSource.Select("", p_Col.ColumnName, DataViewRowState.CurrentRows);
                foreach (DataRow row in rows)
                {
                    if (rowPrecedente != null)
                    {
                        row.BeginEdit();
                        if (rowPrecedente[p_Col.ColumnName].Equals(row[p_Col.ColumnName]))
                        {
                            row[p_Col.ColumnName] = (int)row[p_Col.ColumnName] + 1;
                        }

                        row.EndEdit();
                    }

                    rowPrecedente = row;
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Takes the snapshot that Annuler, RAZ and f_ControleDataModifiees rely on. Nothing is
        /// stored in read-only mode, with no row, or for a deleted row, and in those cases any
        /// earlier snapshot stays in place.
        /// </summary>
        protected void f_SauvegardeData()
        {
            if (!_blnLectureSeule && _rowDetail != null &&
                Enregistrement.RowState != DataRowState.Deleted)
            {
                _ItemArray = null;
                _ItemArray = (object[])_rowDetail.ItemArray.Clone();
                _blnItemArrayValide = true;
            }
        }

        protected bool f_ControleDataModifiees()
        {
            // Read-only mode, a missing snapshot or row, or a detached or deleted row all report
            // no change, and so does a column count that differs from the snapshot.
            if (_blnLectureSeule || _ItemArray == null || _rowDetail == null ||
                _rowDetail.RowState == DataRowState.Detached | _rowDetail.RowState == DataRowState.Deleted)
            {
                return false;
            }

            if (_ItemArray.Length != _rowDetail.ItemArray.Length)
            {
                return false;
            }

            try
            {
                int intDernierIndex = _ItemArray.Length - 1;
                // Only writable columns that are not in _lstIDChampsExclus are compared. Two
                // DBNull values are equal, DBNull against a value is a change, and other values
                // use Equals. The first difference sets _blnModifier and returns true; this method
                // never clears the flag, and Annuler does.
                for (int i = 0; i <= intDernierIndex; i++)
                {
                    if (!Enregistrement.Table.Columns[i].ReadOnly && !_lstIDChampsExclus.Contains(i) &&
                        (!(_ItemArray[i] is DBNull & _rowDetail.ItemArray[i] is DBNull)))
                    {
                        if (!(_ItemArray[i] is DBNull) & _rowDetail.ItemArray[i] is DBNull)
                        {
                            _blnModifier = true;
                            return true;
                        }

                        if (_ItemArray[i] is DBNull & !(_rowDetail.ItemArray[i] is DBNull))
                        {
                            _blnModifier = true;
                            return true;
                        }

                        if (_ItemArray[i].Equals(_rowDetail.ItemArray[i]))
                        {
                            continue;
                        }

                        _blnModifier = true;
                        return true;
                    }
                }
            }
            catch
            {
                // Any exception during the comparison counts as a change.
                _blnModifier = true;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Passes the value to claDataZoneParametrable.GetData as text, with DBNull sent as an
        /// empty string.
        /// </summary>
        protected object getData(object p_valParam, eNumTypeZone p_typeData)
        {
            if (!(p_valParam is DBNull))
            {
                return claDataZoneParametrable.GetData(p_typeData, p_valParam.ToString(), false);
            }

            return claDataZoneParametrable.GetData(p_typeData, "", false);
        }

        /// <summary>
        /// Returns false with no source table, no color column name, or an unknown action.
        /// </summary>
        public bool Action_Gestion_Couleur(eTypeActionCouleur p_Action)
        {
            if (_dtSource == null || string.IsNullOrEmpty(_strNomChampCouleur))
            {
                return false;
            }

            switch (p_Action)
            {
                case eTypeActionCouleur.Action_Mettre_A_Blanc:
                    return f_Action_Reinitialiser_Couleur_Blanc();
                case eTypeActionCouleur.Action_Couleur_Auto:
                    return f_Action_Reinitialiser_Couleur();
                case eTypeActionCouleur.Action_Seulement_Blanc:
                    return Action_Initialiser_Couleur_Blanc();
                default:
                    return false;
            }
        }

        /// <summary>
        /// Paints every row matched by the default filter white, writing to the rows directly
        /// without BeginEdit.
        /// </summary>
        protected bool f_Action_Reinitialiser_Couleur_Blanc()
        {
            try
            {
                string strFiltre = string.Empty;
                if (_strFiltreDefaut.Trim().Length > 0)
                {
                    strFiltre = _strFiltreDefaut;
                }

                DataRow[] rows =
                    _dtSource.Select(strFiltre, _strTriDefaut, DataViewRowState.CurrentRows);
                foreach (DataRow row in rows)
                {
                    row[_strNomChampCouleur] = Color.White.ToArgb();
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Colors are reassigned only when whitening succeeds; the result is true either way.
        /// </summary>
        protected bool f_Action_Reinitialiser_Couleur()
        {
            if (f_Action_Reinitialiser_Couleur_Blanc())
            {
                Action_Initialiser_Couleur_Blanc();
            }

            return true;
        }

        /// <summary>
        /// Assigns colors to white rows in two passes over the same selection. The first pass marks
        /// in the palette every color already used by a non-white row. The second pass then gives
        /// each white row the color from GetCouleurEloignee, and marks it so the next white row's
        /// choice takes it into account. Rows that Controle_Couleur rejects stay white. A DBNull
        /// color cell makes the int cast throw, and the result is false.
        /// </summary>
        public virtual bool Action_Initialiser_Couleur_Blanc()
        {
            claPaletteDP oPaletteDP = new claPaletteDP();
            claCouleur couleurEloignee;
            string strFiltre = string.Empty;
            if (_blnTransformePalette)
            {
                oPaletteDP.Transforme();
            }

            if (_strFiltreDefaut.Trim().Length > 0)
            {
                strFiltre = _strFiltreDefaut;
            }

            try
            {
                oPaletteDP.ResetSelection();
                DataRow[] rowsMarquage = _dtSource.Select(strFiltre, _strTriDefaut, DataViewRowState.CurrentRows);
                foreach (DataRow row in rowsMarquage)
                {
                    if ((int)row[_strNomChampCouleur] != Color.White.ToArgb())
                    {
                        oPaletteDP.SelectColor(Convert.ToInt32(row[_strNomChampCouleur]));
                    }
                }

                DataRow[] rowsColoriage = _dtSource.Select(strFiltre, _strTriDefaut, DataViewRowState.CurrentRows);
                foreach (DataRow row in rowsColoriage)
                {
                    if ((int)row[_strNomChampCouleur] != Color.White.ToArgb())
                    {
                        continue;
                    }

                    couleurEloignee = oPaletteDP.GetCouleurEloignee();
                    if (Controle_Couleur(row, couleurEloignee))
                    {
                        oPaletteDP.SelectColor(couleurEloignee.ARGB);
                        row[_strNomChampCouleur] = couleurEloignee.ARGB;
                    }
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Lets a subclass refuse a color for a row; the base accepts every color.
        /// </summary>
        protected virtual bool Controle_Couleur(DataRow p_row, claCouleur p_Couleur)
        {
            return true;
        }

        /// <summary>
        /// Marks the colors of all filtered rows and of the loaded record, then returns the ARGB of
        /// the color GetCouleurEloignee picks. Any exception, such as a DBNull color in a listed
        /// row or no loaded record, gives white instead.
        /// </summary>
        protected int Get_Prochaine_Couleur()
        {
            claPaletteDP oPaletteDP = new claPaletteDP();
            claCouleur couleurEloignee;
            string strFiltre = string.Empty;
            if (_blnTransformePalette)
            {
                oPaletteDP.Transforme();
            }

            if (_strFiltreDefaut.Trim().Length > 0)
            {
                strFiltre = _strFiltreDefaut;
            }

            try
            {
                DataRow[] rows = _dtSource.Select(strFiltre, _strTriDefaut, DataViewRowState.CurrentRows);
                foreach (DataRow row in rows)
                {
                    oPaletteDP.SelectColor(Convert.ToInt32(row[_strNomChampCouleur]));
                }

                if (!(Enregistrement[_strNomChampCouleur] is DBNull))
                {
                    oPaletteDP.SelectColor(Convert.ToInt32(Enregistrement[_strNomChampCouleur]));
                }

                couleurEloignee = oPaletteDP.GetCouleurEloignee();
            }
            catch
            {
                return Color.White.ToArgb();
            }

            return couleurEloignee.ARGB;
        }

        public Color Get_Couleur_Suivante()
        {
            return Color.FromArgb(Get_Prochaine_Couleur());
        }

        /// <summary>
        /// Returns true without changing either argument.
        /// </summary>
        protected bool Dupliquer_Code(ref string p_Code, ref string p_Lib)
        {
            return true;
        }
    }
}
