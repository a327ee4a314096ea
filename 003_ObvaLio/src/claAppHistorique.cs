/*
 * Keeps one undo/redo history entry for a change to a single DataRow of the planning datasets:
 * tasks, markers, links, technical elements, alerts, comments, process information or task needs.
 * Initialiser snapshots the row before the edit and Valider snapshots it after and sets the
 * status, so they must be called in that order around the change. Defaire replays the inverse
 * action from the initial snapshot and Refaire replays the action from the final one, rewriting
 * rows in the ClaAppPlanning datasets and notifying its managers and change collections. To_XML
 * and From_XML convert an entry to tagged text and back.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using System.Data;
using CalreVo.Controls;
using CalreVo.Data;
using CalreVo.Kernel;
using ObvaLio.AppLayer;
namespace ObvaLio
{
    /// <summary>
    /// IComparable is used here only as a same-row test: CompareTo returns 1 for a match and 0
    /// otherwise, never a negative value, so it gives no usable sort order.
    /// </summary>
    public class claAppHistorique : IDisposable, IComparable
    {
        /// <summary>
        /// Row values captured by Initialiser, in column order, which Defaire writes back. The
        /// array is empty until captured, and it is set to null when From_XML fails to decode the
        /// initial list.
        /// </summary>
        private object[] _oEtatInitial;
        /// <summary>
        /// Row values captured by Valider for Ajout and Modification. For Suppression it stays
        /// empty, so Refaire of a deletion or addition falls back to the initial snapshot.
        /// </summary>
        private object[] _oEtatFinal;
        /// <summary>
        /// Kind of change recorded. It selects the replay method that Defaire and Refaire call, and
        /// Change_Action can rewrite it later.
        /// </summary>
        private eTypeActionModification _TypeAction;
        /// <summary>
        /// Live row the entry tracks. The replay methods repoint it at the row they find or create,
        /// because the original object may have been deleted or detached in between.
        /// </summary>
        private DataRow _rowItem;
        private eTypeElementModification _TypeElement;
        /// <summary>
        /// Lifecycle status. It is EnCours after Initialiser and becomes Inchanger, Valide or
        /// Erreur after Valider. Aucun marks an entry that could not be initialised. The replay
        /// methods do nothing while it is Erreur.
        /// </summary>
        private eTypeStatutModification _Statut;
        /// <summary>
        /// Change state the row had when captured. After an undo it is used to put the row back to
        /// Added or Modified, so the kind of pending change is kept.
        /// </summary>
        private DataRowState _rowStateInitial;
        /// <summary>
        /// Task the change belongs to, read from the row's task column. Links use their source
        /// task, and replaying a link deletion or addition sets it to 0.
        /// </summary>
        private long _IdTache;
        /// <summary>
        /// Guards Dispose(bool) so the snapshot arrays are cleared at most once.
        /// </summary>
        private bool disposedValue;

        /// <summary>
        /// Starts every entry with empty snapshot arrays rather than null, so the Length tests in
        /// Valider and the replay methods work before anything is captured. _rowStateInitial and
        /// _IdTache keep their default values until Initialiser or From_XML sets them.
        /// </summary>
        public claAppHistorique()
        {
            _oEtatInitial = (object[])Array.CreateInstance(typeof(Object), 0);
            _oEtatFinal = (object[])Array.CreateInstance(typeof(Object), 0);
            _TypeAction = eTypeActionModification.Aucune;
            _TypeElement = eTypeElementModification.Aucun;
            _Statut = eTypeStatutModification.Aucun;
            _rowItem = null;
        }

        #region Propriétés Publiques

        /// <summary>
        /// The status can be read from outside but not set; only Initialiser, Valider and From_XML
        /// change it.
        /// </summary>
        public eTypeStatutModification Statut
        {
            get { return _Statut; }
        }

        public eTypeElementModification TypeElement
        {
            get { return _TypeElement; }
        }

        public eTypeActionModification TypeAction
        {
            get { return _TypeAction; }
        }

        /// <summary>
        /// The setter replaces the tracked row without touching the snapshots, the status or the
        /// saved row state.
        /// </summary>
        public DataRow Item
        {
            get { return _rowItem; }
            set { _rowItem = value; }
        }

        /// <summary>
        /// The stored task id is 64-bit and is returned through an explicit cast to int, so ids
        /// outside the int range cannot be represented here.
        /// </summary>
        public int IdTache
        {
            get
            {
                return (int)_IdTache;
            }
        }

        /// <summary>
        /// Returns the live array itself, not a copy, so a caller that writes into it changes what
        /// Defaire will restore.
        /// </summary>
        public object[] EtatInitial
        {
            get { return _oEtatInitial; }
        }

        /// <summary>
        /// As with EtatInitial, the returned array is the very one Refaire replays.
        /// </summary>
        public object[] EtatFinal
        {
            get { return _oEtatFinal; }
        }

        #endregion

        #region Méthodes Publics

        /// <summary>
        /// Builds the text by plain string concatenation, without escaping, in a fixed order:
        /// element type, action, status, initial row state, both value lists and the row type name.
        /// From_XML reads the same tags back. The row's values are written only through the two
        /// snapshots; of the row object only its runtime type name is kept.
        /// </summary>
        public string To_XML()
        {
            StringBuilder buffer = new StringBuilder();

            // Any exception, for instance from a null _rowItem at the type lookup, is swallowed,
            // and the text appended so far is returned without its closing tags.
            try
            {
                buffer.Append("<claAppHistorique>");

                buffer.Append("<TypeElement>");
                buffer.Append(_TypeElement.ToString());
                buffer.Append("</TypeElement>");

                buffer.Append("<TypeAction>");
                buffer.Append(_TypeAction.ToString());
                buffer.Append("</TypeAction>");

                buffer.Append("<StatutElement>");
                buffer.Append(_Statut.ToString());
                buffer.Append("</StatutElement>");

                buffer.Append("<RowStateInitiale>");
                buffer.Append(_rowStateInitial.ToString());
                buffer.Append("</RowStateInitiale>");

                buffer.Append("<TableauInitial>");
                // Each value becomes its runtime type full name, a semicolon and the Base64 of its
                // UTF-16 text; for example the Int64 value 5 is written as System.Int64;NQA=.
                // DBNull gives its type name followed by an empty Base64 part, and a null element
                // gives an empty Value element.
                foreach (Object buff in _oEtatInitial)
                {
                    buffer.Append("<Value>");
                    if (buff != null)
                    {
                        buffer.Append(buff.GetType().FullName + ";" + Convert.ToBase64String(Encoding.Unicode.GetBytes(buff.ToString())));
                    }
                    buffer.Append("</Value>");
                }
                buffer.Append("</TableauInitial>");

                buffer.Append("<TableauFinal>");
                // The final list uses the same per-value encoding as the initial list.
                foreach (Object buff in _oEtatFinal)
                {
                    buffer.Append("<Value>");
                    if (buff != null)
                    {
                        buffer.Append(buff.GetType().FullName + ";" + Convert.ToBase64String(Encoding.Unicode.GetBytes(buff.ToString())));
                    }
                    buffer.Append("</Value>");
                }
                buffer.Append("</TableauFinal>");

                buffer.Append("<RowItem>");

                buffer.Append("<ItemType>");
                // Only the row's type name is written, so the row itself cannot be rebuilt from
                // this text, and From_XML does not restore Item.
                buffer.Append(_rowItem.GetType().Name);
                buffer.Append("</ItemType>");

                buffer.Append("</RowItem>");

                buffer.Append("</claAppHistorique>");
            }
            catch { }//Une erreur peut se produire sur des dernière action de la dernière minute;
            return buffer.ToString();
        }

        /// <summary>
        /// Reads back the fields written by To_XML with one regular expression per tag. A tag that
        /// is absent leaves its field as it was. Text that does not begin with the root tag is
        /// ignored entirely. Enum names are parsed with Enum.Parse, so an unknown name throws to
        /// the caller. Otherwise the method returns true.
        /// </summary>
        public bool From_XML(string p_strXml)
        {
            if (p_strXml.StartsWith("<claAppHistorique>") == true)
            {
                // Only the first match of each tag is used. Because . does not match line breaks,
                // a tag's content must stay on one line, as To_XML writes it.
                Regex regex1 = new Regex("<TypeElement>(.*)</TypeElement>");
                MatchCollection buff1 = regex1.Matches(p_strXml);
                if (buff1.Count > 0)
                {
                    // Enum.Parse expects the member name that To_XML wrote with ToString. Nothing
                    // here catches a failure.
                    _TypeElement = (eTypeElementModification)Enum.Parse(typeof(eTypeElementModification), buff1[0].Groups[1].Value);
                }

                Regex regex2 = new Regex("<TypeAction>(.*)</TypeAction>");
                buff1 = regex2.Matches(p_strXml);
                if (buff1.Count > 0)
                {
                    _TypeAction = (eTypeActionModification)Enum.Parse(typeof(eTypeActionModification), buff1[0].Groups[1].Value);
                }

                Regex regex3 = new Regex("<StatutElement>(.*)</StatutElement>");
                buff1 = regex3.Matches(p_strXml);
                if (buff1.Count > 0)
                {
                    _Statut = (eTypeStatutModification)Enum.Parse(typeof(eTypeStatutModification), buff1[0].Groups[1].Value);
                }

                Regex regex4 = new Regex("<RowStateInitiale>(.*)</RowStateInitiale>");
                buff1 = regex4.Matches(p_strXml);
                if (buff1.Count > 0)
                {
                    // The saved row state is restored from the text as well, so a later undo can
                    // still reset the row's change state after a round trip.
                    _rowStateInitial = (DataRowState)Enum.Parse(typeof(DataRowState), buff1[0].Groups[1].Value);
                }

                // The greedy group takes everything between the first opening and the last closing
                // list tag. The lazy Value pattern then splits that text into entries, kept in
                // order.
                Regex regex5 = new Regex("<TableauInitial>(.*)</TableauInitial>");
                buff1 = regex5.Matches(p_strXml);
                if (buff1.Count > 0)
                {
                    Regex buff2 = new Regex("<Value>(.+?)</Value>");

                    // An empty list gives no match and leaves _oEtatInitial unchanged.
                    buff1 = buff2.Matches(buff1[0].Groups[1].Value);
                    int i = 0;
                    List<object> buff3 = new List<object>();
                    if (buff1.Count > 0)
                    {
                        try
                        {
                            foreach (Match buff4 in buff1)
                            {
                                // Splitting on ';' gives the type name at index 0 and the payload
                                // at index 1. The Base64 alphabet has no semicolon, so the payload
                                // always stays whole.
                                String[] buff5 = buff4.Groups[1].Value.Split(';');
                                string buff6 = Encoding.Unicode.GetString(Convert.FromBase64String(buff5[1]));
                                // DBNull is mapped straight to DBNull.Value, since its written
                                // text is empty and carries nothing to convert.
                                if (buff5[0] == "System.DBNull")
                                {
                                    buff3.Add(DBNull.Value);
                                }
                                else
                                {
                                    // Type.GetType with a bare full name only resolves types of
                                    // the core library and of the calling assembly, such as
                                    // System.Int64, System.Int16 or System.String. For any other
                                    // type it returns null and the conversion throws. Numbers are
                                    // parsed with the current culture, as To_XML writes them.
                                    buff3.Add(Convert.ChangeType(buff6, Type.GetType(buff5[0]), CultureInfo.CurrentCulture));
                                }
                                i++;
                            }
                            // The array is replaced only after every value has decoded. A failure
                            // anywhere sets it to null instead of keeping a partial list.
                            _oEtatInitial = buff3.ToArray();
                        }
                        catch
                        {
                            _oEtatInitial = null;
                        }
                    }
                }

                // The final list is decoded the same way, except that the whole block, the regex
                // included, sits inside the try, so any failure sets _oEtatFinal to null.
                Regex regex6 = new Regex("<TableauFinal>(.*)</TableauFinal>");
                buff1 = regex6.Matches(p_strXml);
                if (buff1.Count > 0)
                {
                    try
                    {
                        Regex buff2 = new Regex("<Value>(.+?)</Value>");

                        buff1 = buff2.Matches(buff1[0].Groups[1].Value);
                        int i = 0;
                        List<object> buff3 = new List<object>();
                        if (buff1.Count > 0)
                        {
                            foreach (Match buff4 in buff1)
                            {
                                String[] buff5 = buff4.Groups[1].Value.Split(';');
                                string buff6 = Encoding.Unicode.GetString(Convert.FromBase64String(buff5[1]));
                                if (buff5[0] == "System.DBNull")
                                {
                                    buff3.Add(DBNull.Value);
                                }
                                else
                                {
                                    buff3.Add(Convert.ChangeType(buff6, Type.GetType(buff5[0]), CultureInfo.CurrentCulture));
                                }
                                i++;
                            }
                            _oEtatFinal = buff3.ToArray();
                        }
                    }
                    catch
                    {
                        _oEtatFinal = null;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// Short label joining task id, element type, action and status with " - ", for example 12
        /// - Tache - Modification - Valide.
        /// </summary>
        public override string ToString()
        {
            return (_IdTache + " - " + _TypeElement.ToString() + " - " + _TypeAction.ToString() + " - " + _Statut.ToString());
        }

        /// <summary>
        /// Must be called before the row is edited. It marks the entry EnCours, records the action,
        /// element type and row, reads the owning task id, and snapshots the row's values and
        /// change state. Any problem ends with status Aucun: a null row, a deleted row, a detached
        /// row for anything but an addition, or an exception such as a task column that is DBNull
        /// or not Int64.
        /// </summary>
        public void Initialiser(eTypeActionModification p_Action, eTypeElementModification p_Element, DataRow p_RowElement)
        {
            _Statut = eTypeStatutModification.EnCours;
            _TypeAction = p_Action;
            _TypeElement = p_Element;
            _rowItem = p_RowElement;

            if (p_RowElement != null)
            {
                try
                {
                    // A detached row is accepted for Ajout because a new row may not be in its
                    // table yet. A deleted row has no current values to read, so it is never
                    // accepted and the reference is dropped.
                    if (_rowItem.RowState == DataRowState.Deleted || (p_Action != eTypeActionModification.Ajout && _rowItem.RowState == DataRowState.Detached))
                    {
                        _Statut = eTypeStatutModification.Aucun;
                        _rowItem = null;
                        return;
                    }

                    // Element types not listed here, such as Commentaire, leave _IdTache
                    // unchanged. The unboxing cast needs the column to hold an Int64; anything
                    // else, DBNull included, throws and lands in the catch.
                    switch (p_Element)
                    {
                        case eTypeElementModification.Tache:
                        case eTypeElementModification.Marqueur:
                        case eTypeElementModification.ElementTechnique:
                        case eTypeElementModification.Alertes:
                        case eTypeElementModification.InformationProcess:
                        case eTypeElementModification.BesoinTache:
                            _IdTache = (long)p_RowElement["id_Tache"];
                            break;
                        // For the purpose of this id, a link belongs to its source task.
                        case eTypeElementModification.Lien:
                            _IdTache = (long)p_RowElement["id_Tache_source"];
                            break;
                    }

                    if (_rowItem != null)
                    {
                        // ItemArray returns a new array on each call, so later edits of the row do
                        // not alter this snapshot.
                        _oEtatInitial = _rowItem.ItemArray;
                        // While an edit is open the row also has a Proposed version, and ItemArray
                        // returns the proposed values. Each column is therefore re-read from the
                        // Current version, so the snapshot holds the values from before the
                        // pending edit.
                        if (_rowItem.HasVersion(DataRowVersion.Proposed)
                            && _rowItem.HasVersion(DataRowVersion.Current))
                        {
                            // For example, if column 1 is being edited from A to B, ItemArray
                            // gives B and this loop puts the current A back into position 1.
                            for (int i = 0, j = _oEtatInitial.Length - 1; i <= j; i++)
                            {
                                _oEtatInitial[i] = _rowItem[i, DataRowVersion.Current];
                            }
                        }
                        // Kept so that an undo can later restore the row to Added or Modified.
                        _rowStateInitial = _rowItem.RowState;
                    }
                    else
                    {
                        _Statut = eTypeStatutModification.Aucun;
                    }
                }
                catch
                {
                    _Statut = eTypeStatutModification.Aucun;
                }
            }
            else
            {
                _Statut = eTypeStatutModification.Aucun;
            }
        }

        /// <summary>
        /// Call after the edit. Additions and modifications capture the final values; a missing,
        /// detached or deleted row gives Erreur. A modification whose final values match the
        /// initial ones column by column becomes Inchanger. Everything else becomes Valide,
        /// including deletions, whose final snapshot is left as it was.
        /// </summary>
        public void Valider()
        {
            bool buff_Erreur = false;
            bool buff_Retour = true;

            // Without a tracked row there is nothing to capture. This also covers entries for
            // which Initialiser dropped a deleted or detached row.
            if (_rowItem == null)
            {
                _Statut = eTypeStatutModification.Erreur;
                return;
            }

            if (_TypeAction == eTypeActionModification.Modification || _TypeAction == eTypeActionModification.Ajout)
            {
                if (_rowItem.RowState != DataRowState.Detached && _rowItem.RowState != DataRowState.Deleted)
                {
                    // A deleted row has no values to read, and a detached one is no longer in its
                    // table, so both end in Erreur below.
                    _oEtatFinal = _rowItem.ItemArray;
                }
                else
                {
                    _Statut = eTypeStatutModification.Erreur;
                    return;
                }
            }

            if (_TypeAction == eTypeActionModification.Modification)
            {
                // Arrays of different lengths count as a change. Two DBNull values count as equal,
                // and DBNull against a value counts as different. Other values are compared with
                // Equals on the boxed objects, so they must also share a runtime type.
                if (_oEtatFinal.Length == _oEtatInitial.Length)
                {
                    // For example, initial {12, "A", DBNull} and final {12, "B", DBNull} stop at
                    // index 1 with buff_Retour false, which gives Valide.
                    for (int i = 0, j = _oEtatInitial.Length - 1; i <= j; i++)
                    {
                        try
                        {
                            if (!(_oEtatInitial[i] is DBNull && _oEtatFinal[i] is DBNull))
                            {
                                if (!(_oEtatInitial[i] is DBNull) && !(_oEtatFinal[i] is DBNull))
                                {
                                    if (!_oEtatInitial[i].Equals(_oEtatFinal[i]))
                                    {
                                        buff_Retour = false;
                                        break;
                                    }
                                }
                                else
                                {
                                    buff_Retour = false;
                                    break;
                                }
                            }
                        }
                        catch
                        {
                            // An exception during the comparison overrides everything else and
                            // sets Erreur.
                            buff_Erreur = true;
                            break;
                        }
                    }
                }
                else
                {
                    buff_Retour = false;
                }
            }
            else
            {
                // Ajout and Suppression are never Inchanger.
                buff_Retour = false;
            }

            if (buff_Erreur)
            {
                _Statut = eTypeStatutModification.Erreur;
                return;
            }

            if (buff_Retour)
            {
                _Statut = eTypeStatutModification.Inchanger;
                return;
            }

            _Statut = eTypeStatutModification.Valide;
        }

        /// <summary>
        /// Undoes the change by replaying the opposite action from the initial snapshot: an
        /// addition is deleted, a deletion is re-added, and a modification is rewritten with the
        /// old values. Any other action does nothing. The return value is always true and reports
        /// no outcome.
        /// </summary>
        public bool Defaire(ClaAppPlanning p_Planning)
        {
            switch (_TypeAction)
            {
                case eTypeActionModification.Ajout:
                    Action_Supprimer(true, p_Planning);
                    break;
                case eTypeActionModification.Suppression:
                    Action_Ajouter(true, p_Planning);
                    break;
                case eTypeActionModification.Modification:
                    Action_Modifier(true, p_Planning);
                    break;
            }
            return true;
        }

        /// <summary>
        /// Redoes the change by replaying the same action with p_EtatInitial false, so the final
        /// snapshot is used. Deletions and additions fall back to the initial snapshot when no
        /// final values were captured. Always returns true.
        /// </summary>
        public bool Refaire(ClaAppPlanning p_Planning)
        {
            switch (_TypeAction)
            {
                case eTypeActionModification.Ajout:
                    Action_Ajouter(false, p_Planning);
                    break;
                case eTypeActionModification.Suppression:
                    Action_Supprimer(false, p_Planning);
                    break;
                case eTypeActionModification.Modification:
                    Action_Modifier(false, p_Planning);
                    break;
            }
            return true;
        }

        /// <summary>
        /// Changes which replay Defaire and Refaire perform. The snapshots and status are left as
        /// they are.
        /// </summary>
        public void Change_Action(eTypeActionModification p_eTypeaction)
        {
            _TypeAction = p_eTypeaction;
        }

        #endregion

        #region Methodes Privees

        /// <summary>
        /// Deletes the row described by the chosen snapshot and then informs the planning. A first
        /// pass per element type finds the live row, recovering it by primary key when the tracked
        /// one is null, deleted or detached. It also collects the task id, plus a secondary number
        /// in _Info. The row is then deleted, and a second pass queues change records and refreshes
        /// cached managers. Nothing happens while the status is Erreur.
        /// </summary>
        private void Action_Supprimer(bool p_EtatInitial, ClaAppPlanning p_Planning)
        {
            Int64 id_Tache = 0;
            int _Info = 0;
            Int64 id_Tache_source = 0;
            Int64 id_Tache_destination = 0;
            short type_lien = 0;

            if (Statut == eTypeStatutModification.Erreur)
            {
                return;
            }

            object[] Array;

            // True means the undo of an addition and uses the initial values. Otherwise the final
            // values are used, or the initial ones when the final snapshot is empty, as it is for
            // a recorded deletion.
            if (p_EtatInitial == true)
            {
                Array = _oEtatInitial;
            }
            else
            {
                if (_oEtatFinal.Length == 0)
                {
                    Array = _oEtatInitial;
                }
                else
                {
                    Array = _oEtatFinal;
                }
            }

            switch (_TypeElement)
            {
                case eTypeElementModification.Tache:
                    {
                        // The task id is taken from the first snapshot value. A DBNull id skips
                        // the restoration call and leaves id_Tache at 0.
                        if (!(Array[0] is DBNull))
                        {
                            id_Tache = (Int64)Array[0];
                            claAppGestionTache buff_GestionTache = null;
                            // The task's manager runs Restauration("Suppression") only when
                            // Factory returns true.
                            if (claAppGestionTache.Factory(p_Planning, id_Tache, out buff_GestionTache, true))
                            {
                                buff_GestionTache.Restauration("Suppression");
                            }
                            buff_GestionTache = null;
                        }
                    }
                    break;
                case eTypeElementModification.Marqueur:
                    {
                        dsTache.TACHE_MARQUEURRow buff_Row;
                        // The | binds tighter than ||, so the state tests run only once the row is
                        // known to be non-null. A scratch row filled from the snapshot gives typed
                        // access to the key. If no live row has that key, _rowItem becomes null,
                        // so nothing is deleted below and the scratch row only supplies the id and
                        // number.
                        if (_rowItem == null || _rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                        {
                            buff_Row = p_Planning.dsTache.TACHE_MARQUEUR.NewTACHE_MARQUEURRow();
                            buff_Row.ItemArray = Array;
                            _rowItem = p_Planning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR((Int64)buff_Row["id_tache"], buff_Row.NUM_MARQUEUR);
                            if (_rowItem != null)
                            {
                                buff_Row = (dsTache.TACHE_MARQUEURRow)_rowItem;
                            }
                        }
                        else
                        {
                            buff_Row = (dsTache.TACHE_MARQUEURRow)_rowItem;
                        }

                        // The marker number is kept in _Info for the marker manager update in the
                        // second pass.
                        id_Tache = (Int64)buff_Row[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName];
                        _Info = buff_Row.NUM_MARQUEUR;
                    }
                    break;
                case eTypeElementModification.ElementTechnique:
                    {
                        dsTache.TACHE_ELEMENT_TECHNIQUERow buff_Row;
                        // Recovery works as for markers, keyed on task id and technical element
                        // number.
                        if (_rowItem == null || _rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                        {
                            buff_Row = p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NewTACHE_ELEMENT_TECHNIQUERow();
                            buff_Row.ItemArray = Array;
                            _rowItem = p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.FindByID_TACHENUM_ELEMENT_TECHNIQUE((Int64)buff_Row[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName], (short)buff_Row["NUM_ELEMENT_TECHNIQUE"]);
                            if (_rowItem != null)
                            {
                                buff_Row = (dsTache.TACHE_ELEMENT_TECHNIQUERow)_rowItem;
                            }
                        }
                        else
                        {
                            buff_Row = (dsTache.TACHE_ELEMENT_TECHNIQUERow)_rowItem;
                        }

                        id_Tache = (Int64)buff_Row[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName];
                        // The number column holds a short. It is unboxed as short and then
                        // widened, because unboxing straight to int would throw.
                        _Info = (int)(short)buff_Row["NUM_ELEMENT_TECHNIQUE"];
                    }
                    break;
                case eTypeElementModification.Lien:
                    {
                        dsLien.LIENRow buff_Row;
                        if (_rowItem == null || _rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                        {
                            buff_Row = p_Planning.dsLien.LIEN.NewLIENRow();
                            buff_Row.ItemArray = Array;
                            // A deleted tracked link is not looked up again. Its values are read
                            // from the scratch copy, and the deleted row stays in _rowItem.
                            if (_rowItem == null || _rowItem.RowState == DataRowState.Detached)
                            {
                                _rowItem = p_Planning.dsLien.LIEN.FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN(buff_Row.ID_TACHE_SOURCE, buff_Row.ID_TACHE_DESTINATION, buff_Row.TYPE_LIEN);
                                if (_rowItem != null)
                                {
                                    buff_Row = (dsLien.LIENRow)_rowItem;
                                }
                            }
                        }
                        else
                        {
                            buff_Row = (dsLien.LIENRow)_rowItem;
                        }

                        // The link deletion and a change record for each end task, flagged for
                        // alerts, are queued before the link manager is called.
                        p_Planning.ColModifLiens.Add(new claModifLien((Int64)buff_Row["ID_TACHE_SOURCE"], (Int64)buff_Row["ID_TACHE_DESTINATION"], (short)buff_Row["TYPE_LIEN"], eTypeActionModification.Suppression));

                        id_Tache_source = (Int64)buff_Row["ID_TACHE_SOURCE"];
                        id_Tache_destination = (Int64)buff_Row["ID_TACHE_DESTINATION"];
                        type_lien = (short)buff_Row["TYPE_LIEN"];

                        claModifTache buffT = new claModifTache(id_Tache_source);
                        buffT.Action = eTypeActionModification.Modification;
                        buffT.ModifAlerte = true;
                        p_Planning.ColModifTache.Add(buffT);

                        buffT = new claModifTache(id_Tache_destination);
                        buffT.Action = eTypeActionModification.Modification;
                        buffT.ModifAlerte = true;
                        p_Planning.ColModifTache.Add(buffT);

                        claAppGestionLien buff_GestionLien = null;
                        // The link manager carries out the deletion through Supprimer, Valider and
                        // Enregistrer, in that order. Enregistrer runs only when Valider returns
                        // true.
                        if (claAppGestionLien.Factory(p_Planning, id_Tache_source, id_Tache_destination, type_lien, out buff_GestionLien))
                        {
                            buff_GestionLien.Supprimer();
                            int Index = -1;
                            if (buff_GestionLien.Valider(ref Index))
                            {
                                buff_GestionLien.Enregistrer(true);
                            }
                        }

                        claAppGestionTache buff_Gestion;
                        // The source task refreshes its outgoing links, its gamme and its latest
                        // dates. The destination refreshes its incoming links, gamme and earliest
                        // dates. Each then propagates constraints.
                        if (claAppGestionTache.Factory(p_Planning, id_Tache_source, out buff_Gestion, true))
                        {
                            buff_Gestion.Actualise_LiensSortants();
                            List<Int64> buff_Gammes = new List<Int64>();
                            buff_Gestion.Actualise_Gamme(buff_Gammes);
                            buff_Gestion.Recalcul_Date_Au_PlusTard();
                            buff_Gestion.PropagerContraintes(false);
                        }

                        if (claAppGestionTache.Factory(p_Planning, id_Tache_destination, out buff_Gestion, true))
                        {
                            buff_Gestion.Actualise_LiensEntrants();
                            List<Int64> buff_Gammes = new List<Int64>();
                            buff_Gestion.Actualise_Gamme(buff_Gammes);

                            buff_Gestion.Recalcul_Date_Au_PlusTot();
                            buff_Gestion.PropagerContraintes(false);
                        }
                    }
                    break;
                case eTypeElementModification.Alertes:
                    {
                        dsTache.TACHE_ALERTESRow buff_Row;
                        // Alerts are not looked up by key here. Only the task id is read, from the
                        // tracked row or from a scratch copy of the snapshot.
                        if (_rowItem == null || _rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                        {
                            buff_Row = p_Planning.dsTache.TACHE_ALERTES.NewTACHE_ALERTESRow();
                            buff_Row.ItemArray = Array;
                        }
                        else
                        {
                            buff_Row = (dsTache.TACHE_ALERTESRow)_rowItem;
                        }

                        id_Tache = (Int64)buff_Row[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName];
                    }
                    break;
                case eTypeElementModification.Commentaire:
                    {
                        // Comments need a tracked row. Without one nothing is read and id_Tache
                        // stays 0. The user id is kept in _Info as the comment's key.
                        if (_rowItem != null)
                        {
                            dsTache.TACHE_MEMORow buff_Row;
                            if (_rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                            {
                                buff_Row = p_Planning.dsTache.TACHE_MEMO.NewTACHE_MEMORow();
                                buff_Row.ItemArray = Array;
                            }
                            else
                            {
                                buff_Row = (dsTache.TACHE_MEMORow)_rowItem;
                            }

                            id_Tache = (Int64)buff_Row[p_Planning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName];
                            _Info = buff_Row.ID_USER;
                        }
                    }
                    break;
                case eTypeElementModification.InformationProcess:
                    {
                        if (_rowItem != null)
                        {
                            // When the tracked row is gone, the live row is found by the first two
                            // snapshot values, task id and number, and replaces _rowItem. If none
                            // is found, the old reference stays.
                            if (_rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                            {
                                if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                                {
                                    DataRow buf = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((Int64)Array[0], (short)Array[1]);
                                    if (buf != null)
                                    {
                                        dsTache.TACHE_INFO_PROCESSRow _dr = (dsTache.TACHE_INFO_PROCESSRow)buf;
                                        _rowItem = buf;
                                    }
                                }
                            }
                            else
                            {
                                // A tracked row whose task column is DBNull is likewise swapped
                                // for the live row with the snapshot's key.
                                if (_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName] is DBNull)
                                {
                                    DataRow buf = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((Int64)Array[0], (short)Array[1]);
                                    if (buf != null)
                                    {
                                        dsTache.TACHE_INFO_PROCESSRow _dr = (dsTache.TACHE_INFO_PROCESSRow)buf;
                                        _rowItem = buf;
                                    }
                                }
                                else
                                {
                                    dsTache.TACHE_INFO_PROCESSRow _dr = (dsTache.TACHE_INFO_PROCESSRow)_rowItem; // Obliger pour éviter un BUG sur le test du IS 		
                                }
                            }

                            // These casts assume the first two snapshot values are an Int64 and a
                            // short.
                            id_Tache = (Int64)Array[0];
                            _Info = (short)Array[1];
                        }
                    }
                    break;
                case eTypeElementModification.BesoinTache:
                    {
                        if (_rowItem != null)
                        {
                            if (_rowItem.RowState == DataRowState.Deleted | _rowItem.RowState == DataRowState.Detached)
                            {
                                if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                                {
                                    // Task needs follow the same pattern, with an int need number
                                    // in the second position.
                                    DataRow buf = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((Int64)Array[0], (int)Array[1]);
                                    if (buf != null)
                                    {
                                        dsTache.TACHE_BESOINRow _dr = (dsTache.TACHE_BESOINRow)buf;
                                        _rowItem = buf;
                                    }
                                }
                            }
                            else
                            {
                                if (_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName] is DBNull)
                                {
                                    DataRow buf = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((Int64)Array[0], (int)Array[1]);
                                    if (buf != null)
                                    {
                                        dsTache.TACHE_BESOINRow _dr = (dsTache.TACHE_BESOINRow)buf;
                                        _rowItem = buf;
                                    }
                                }
                                else
                                {
                                    dsTache.TACHE_BESOINRow _dr = (dsTache.TACHE_BESOINRow)_rowItem; // Obliger pour éviter un BUG sur le test du IS 		
                                }
                            }

                            id_Tache = (Int64)Array[0];
                            _Info = (int)Array[1];
                        }
                    }
                    break;
                default:
                    break;
            }

            // For links id_Tache is never set, so the entry's task id becomes 0.
            _IdTache = id_Tache;

            if (_rowItem != null)
            {
                try
                {
                    // Any exception from Delete is swallowed, so the notifications below run
                    // whether or not a deletion took place.
                    _rowItem.Delete();
                }
                catch { }
            }

            switch (_TypeElement)
            {
                case eTypeElementModification.Tache:
                    {
                        // A deleted task is queued as a Suppression and removed from the cached
                        // task collection.
                        claModifTache buffCol = new claModifTache((int)id_Tache);
                        buffCol.Action = eTypeActionModification.Suppression;
                        p_Planning.ColModifTache.Add(buffCol);
                        p_Planning.Collection_Taches.Remove(id_Tache);
                    }
                    break;
                case eTypeElementModification.Marqueur:
                    {
                        claModifTache buffCol = new claModifTache((int)id_Tache);
                        buffCol.ModifMarqueur = true;
                        p_Planning.ColModifTache.Add(buffCol);

                        claAppGestionTache buff_Gestion = null;
                        // Manager updates happen only when the task is already in
                        // Collection_Taches and its manager reports EstCharger.
                        if (p_Planning.Collection_Taches.ContainsKey(id_Tache))
                        {
                            claAppGestionTache.Factory(p_Planning, id_Tache, out buff_Gestion, false);
                            if (buff_Gestion != null && buff_Gestion.EstCharger == true)
                            {
                                buff_Gestion.ColGestionMarqueurs.Remove_Marqueur((short)_Info);
                            }
                        }
                    }
                    break;
                case eTypeElementModification.Alertes:
                    {
                        claModifTache buffCol = new claModifTache((int)id_Tache);
                        buffCol.ModifAlerte = true;
                        p_Planning.ColModifTache.Add(buffCol);

                        claAppGestionTache buff_Gestion = null;
                        if (p_Planning.Collection_Taches.ContainsKey(id_Tache) && claAppGestionTache.Factory(p_Planning, id_Tache, out buff_Gestion, false))
                        {
                            // A scratch row rebuilt from the snapshot supplies the alert's family,
                            // class, number and reference. NUM_ALERTE is a fractional numeric type
                            // and is rounded before the int cast, so 3.0 becomes alert number 3.
                            dsTache.TACHE_ALERTESRow buff_Row = (dsTache.TACHE_ALERTESRow)p_Planning.dsTache.TACHE_ALERTES.NewTACHE_ALERTESRow();
                            buff_Row.ItemArray = Array;

                            if (buff_Gestion.Alertes.Existe((eFamille_Alerte)buff_Row.ID_FAMILLE_ALERTE, (eClasse_Alerte)buff_Row.ID_CLASSE_ALERTE, (eNumero_Alerte)(int)Math.Round(buff_Row.NUM_ALERTE), buff_Row.ID_REFERENCE))
                            {
                                buff_Gestion.Alertes.Supprimer_Alerte((eFamille_Alerte)buff_Row.ID_FAMILLE_ALERTE, (eClasse_Alerte)buff_Row.ID_CLASSE_ALERTE, (eNumero_Alerte)(int)Math.Round(buff_Row.NUM_ALERTE), buff_Row.ID_REFERENCE);
                            }

                            // Alerts are saved, reloaded and recomputed even when no matching
                            // alert existed.
                            buff_Gestion.Alertes.Enregistrer();
                            buff_Gestion.Alertes.Recharger();
                            buff_Gestion.Calcul_Alertes(false);

                        }
                    }
                    break;
                case eTypeElementModification.Commentaire:
                    {
                        claModifTache buffCol = new claModifTache((int)id_Tache);
                        buffCol.Action = eTypeActionModification.Modification;
                        buffCol.ModifAlerte = true;
                        p_Planning.ColModifTache.Add(buffCol);

                        claAppGestionTache buff_Gestion = null;
                        if (p_Planning.Collection_Taches.ContainsKey(id_Tache))
                        {
                            claAppGestionTache.Factory(p_Planning, id_Tache, out buff_Gestion, false);
                            if (buff_Gestion != null && buff_Gestion.EstCharger == true)
                            {
                                // The comment is removed by the user id stored in _Info during the
                                // first pass.
                                buff_Gestion.Commentaires.Remove_Commentaire(_Info);
                            }
                        }
                    }
                    break;
                case eTypeElementModification.InformationProcess:
                    {
                        claModifTache buffCol = new claModifTache((int)id_Tache);
                        buffCol.Action = eTypeActionModification.Modification;
                        buffCol.ModifAlerte = true;
                        p_Planning.ColModifTache.Add(buffCol);

                        claAppGestionTache buff_Gestion = null;
                        // Collection_IP maps a process-information number to a Hashtable keyed by
                        // task id. The task is removed from the table for its number.
                        if (p_Planning.Collection_IP.ContainsKey((short)_Info))
                        {
                            ((Hashtable)p_Planning.Collection_IP[(short)_Info]).Remove(id_Tache);
                        }

                        if (p_Planning.Collection_Taches.ContainsKey(id_Tache))
                        {
                            claAppGestionTache.Factory(p_Planning, id_Tache, out buff_Gestion, false);
                            if (buff_Gestion != null && buff_Gestion.EstCharger == true)
                            {
                                buff_Gestion.InformationsProcess.Decharger(_Info);
                            }
                        }
                    }
                    break;
                case eTypeElementModification.BesoinTache:
                    {
                        claModifTache buffCol = new claModifTache((int)id_Tache);
                        buffCol.Action = eTypeActionModification.Modification;
                        buffCol.ModifAlerte = true;
                        p_Planning.ColModifTache.Add(buffCol);

                        claAppGestionTache buff_Gestion = null;
                        if (p_Planning.Collection_Taches.ContainsKey(id_Tache))
                        {
                            claAppGestionTache.Factory(p_Planning, id_Tache, out buff_Gestion, false);
                            if (buff_Gestion != null && buff_Gestion.EstCharger == true)
                            {
                                // Needs are unloaded by the number kept in _Info.
                                buff_Gestion.Besoins.Decharger(_Info);
                            }
                        }
                    }
                    break;
                case eTypeElementModification.Lien:
                    {
                        claAppGestionTache buff_GestionSource = null;
                        claAppGestionTache buff_GestionDest = null;
                        if (claAppGestionTache.Factory(p_Planning, id_Tache_source, out buff_GestionSource, true))
                        {
                            buff_GestionSource.Actualise_LiensSortants();
                        }

                        if (claAppGestionTache.Factory(p_Planning, id_Tache_destination, out buff_GestionDest, true))
                        {
                            buff_GestionDest.Actualise_LiensEntrants();
                        }

                        // Collection_Liens is keyed by source, destination and type joined with
                        // '-', for example 12-40-1 for a type 1 link from task 12 to task 40.
                        // Action_Ajouter builds the same key.
                        string buff_key = id_Tache_source + "-" + id_Tache_destination + "-" + type_lien;
                        if (p_Planning.Collection_Liens.ContainsKey(buff_key))
                        {
                            p_Planning.Collection_Liens.Remove(buff_key);
                        }
                    }
                    break;
                case eTypeElementModification.ElementTechnique:
                    {
                        claAppGestionTache buff_Gestion = null;
                        if (p_Planning.Collection_Taches.ContainsKey(id_Tache) && claAppGestionTache.Factory(p_Planning, id_Tache, out buff_Gestion, false))
                        {
                            // A technical element is reloaded in its task manager rather than
                            // removed, using the number from _Info.
                            buff_Gestion.Recharger_Element_Technique(_Info);
                        }
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Puts back the row described by the chosen snapshot. For each element type it first looks
        /// for a live row with the snapshot's key and overwrites it. Failing that, it revives a
        /// single earlier row that still has an original version. Only when neither exists is a new
        /// row added. Managers and change records follow. After an undo, the row's change state is
        /// finally reset from _rowStateInitial.
        /// </summary>
        private void Action_Ajouter(bool p_EtatInitial, ClaAppPlanning p_Planning)
        {
            if (Statut == eTypeStatutModification.Erreur)
            {
                return;
            }

            object[] Array;

            if (p_EtatInitial == true)
            {
                Array = _oEtatInitial;
            }
            else
            {
                if (_oEtatFinal.Length == 0)
                {
                    Array = _oEtatInitial;
                }
                else
                {
                    Array = _oEtatFinal;
                }
            }

            switch (_TypeElement)
            {
                case eTypeElementModification.ElementTechnique:
                    {
                        // The scratch row is never added; it only exposes the snapshot through
                        // typed columns. When a key part is DBNull no lookup is made and _rowItem
                        // keeps its earlier value.
                        dsTache.TACHE_ELEMENT_TECHNIQUERow buffElementT = p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NewTACHE_ELEMENT_TECHNIQUERow();
                        buffElementT.ItemArray = Array;
                        if (!(buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName] is DBNull) && !(buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName] is DBNull))
                        {
                            _rowItem = p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.FindByID_TACHENUM_ELEMENT_TECHNIQUE((Int64)buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName], (short)buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName]);
                        }
                        if (_rowItem == null)
                        {
                            dsTache.TACHE_ELEMENT_TECHNIQUERow[] buffTab = null;
                            if (!(buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName] is DBNull) && !(buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName] is DBNull))
                            {
                                try
                                {
                                    // The filter is built by concatenation: for task 12 and
                                    // element 3 it compares the task column with 12 and the number
                                    // column with 3. OriginalRows includes deleted and modified
                                    // rows. A filter error leaves buffTab null, which counts as no
                                    // match.
                                    buffTab = (dsTache.TACHE_ELEMENT_TECHNIQUERow[])(p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.Select(p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName + "  = " + buffElementT.ID_TACHE
                                                    + " AND " + p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + buffElementT.NUM_ELEMENT_TECHNIQUE
                                                    , "", DataViewRowState.OriginalRows));
                                }
                                catch
                                {
                                }
                            }
                            // A single match is revived. RejectChanges returns it to its original
                            // values and to Unchanged, which SetModified requires, and the
                            // snapshot is then written over it. Zero or several matches add the
                            // scratch row as a new row.
                            if (buffTab != null && buffTab.Length == 1)
                            {
                                buffElementT = buffTab[0];
                                buffElementT.RejectChanges();
                                buffElementT.SetModified();
                                buffElementT.ItemArray = Array;
                            }
                            else
                            {
                                p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.AddTACHE_ELEMENT_TECHNIQUERow(buffElementT);
                            }
                            _rowItem = buffElementT;

                            claAppGestionTache buffTache = null;
                            // Only revived or newly added elements are reloaded in the task
                            // manager. An element found live is just overwritten.
                            if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName], out buffTache, false))
                            {
                                buffTache.Recharger_Element_Technique((int)(short)_rowItem[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName]);
                            }
                        }
                        else
                        {
                            _rowItem.ItemArray = Array;
                        }
                        _IdTache = (Int64)_rowItem[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName];
                    }
                    break;
                case eTypeElementModification.Lien:
                    {
                        // Links are keyed on source, destination and type. bReactive records that
                        // a live row with that key was found and overwritten, and then makes both
                        // end-task change records carry Ajout.
                        dsLien.LIENRow buffLien = p_Planning.dsLien.LIEN.NewLIENRow();
                        bool bReactive = false;
                        buffLien.ItemArray = Array;
                        if (!(buffLien[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName] is DBNull) && !(buffLien[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName] is DBNull) && !(buffLien[p_Planning.dsLien.LIEN.TYPE_LIENColumn.ColumnName] is DBNull))
                        {
                            _rowItem = p_Planning.dsLien.LIEN.FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN((Int64)buffLien[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName], (Int64)buffLien[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName], (short)buffLien[p_Planning.dsLien.LIEN.TYPE_LIENColumn.ColumnName]);
                        }
                        if (_rowItem == null)
                        {
                            dsLien.LIENRow[] buffTab = null;
                            if (!(buffLien[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName] is DBNull) && !(buffLien[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName] is DBNull))
                            {
                                try
                                {
                                    // This fallback search filters on source and destination only,
                                    // so a link of any type can match. A single match is revived
                                    // as for technical elements.
                                    buffTab = (dsLien.LIENRow[])p_Planning.dsLien.LIEN.Select(p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName + " = " + buffLien.ID_TACHE_SOURCE
                                                    + " AND " + p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName + " = " + buffLien.ID_TACHE_DESTINATION
                                                    , "", DataViewRowState.OriginalRows);
                                }
                                catch
                                {
                                }
                            }
                            if (buffTab != null && buffTab.Length == 1)
                            {
                                buffLien = buffTab[0];
                                buffLien.RejectChanges();
                                buffLien.SetModified();
                                buffLien.ItemArray = Array;
                            }
                            else
                            {
                                p_Planning.dsLien.LIEN.AddLIENRow(buffLien);
                            }
                            _rowItem = buffLien;
                        }
                        else
                        {
                            _rowItem.ItemArray = Array;
                            bReactive = true;
                        }
                        // Link additions are not attributed to any task.
                        _IdTache = 0;

                        // One link change record is queued, plus a full-change record for each end
                        // task.
                        p_Planning.ColModifLiens.Add(new claModifLien((Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName], (Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName], (short)_rowItem[p_Planning.dsLien.LIEN.TYPE_LIENColumn.ColumnName], eTypeActionModification.Ajout));

                        claModifTache buffT = new claModifTache((Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName]);

                        if (bReactive)
                        {
                            buffT.Action = eTypeActionModification.Ajout;
                        }
                        buffT.ModifierTout();
                        p_Planning.ColModifTache.Add(buffT);

                        buffT = new claModifTache((Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName]);
                        if (bReactive)
                        {
                            buffT.Action = eTypeActionModification.Ajout;
                        }
                        buffT.ModifierTout();
                        p_Planning.ColModifTache.Add(buffT);


                        string buff_ID = _rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn].ToString()
                                            + "-" + _rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName].ToString()
                                            + "-" + _rowItem[p_Planning.dsLien.LIEN.TYPE_LIENColumn].ToString();

                        // A cached link manager is unloaded and removed, so that the Factory call
                        // below builds a fresh one over the restored row.
                        if (p_Planning.Collection_Liens.ContainsKey(buff_ID))
                        {
                            //Ça peut arriver si on on avait que la tâche destination en mémoire et qu'elle ait fait appel au lien.
                            ((claAppGestionLien)p_Planning.Collection_Liens[buff_ID]).DechargerInt();
                            p_Planning.Collection_Liens.Remove(buff_ID);
                        }

                        claAppGestionLien buff_GestionLien = null;
                        claAppGestionLien.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn], (Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName], (short)_rowItem[p_Planning.dsLien.LIEN.TYPE_LIENColumn], out buff_GestionLien);
                        // Both task managers are fetched and linked through Associe_Gamme, using
                        // the link's duration read as an int.
                        claAppGestionTache Source = p_Planning.GetTache((Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn]);
                        claAppGestionTache Destination = p_Planning.GetTache((Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName]);
                        p_Planning.Associe_Gamme(Source, Destination, (int)_rowItem[p_Planning.dsLien.LIEN.DUREE_LIENColumn]);

                    }
                    break;
                case eTypeElementModification.Marqueur:
                    {
                        // Markers use the same find, revive or add sequence, keyed on task id and
                        // marker number. A full-change record is always queued for the task.
                        dsTache.TACHE_MARQUEURRow buffTacheM = p_Planning.dsTache.TACHE_MARQUEUR.NewTACHE_MARQUEURRow();
                        buffTacheM.ItemArray = Array;
                        if (!(buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName] is DBNull) && !(buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn.ColumnName] is DBNull))
                        {
                            _rowItem = p_Planning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR((Int64)buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName], (short)buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn.ColumnName]);
                        }
                        if (_rowItem == null)
                        {
                            dsTache.TACHE_MARQUEURRow[] buffTab = null;
                            if (!(buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName] is DBNull) && !(buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn.ColumnName] is DBNull))
                            {
                                try
                                {
                                    buffTab = (dsTache.TACHE_MARQUEURRow[])p_Planning.dsTache.TACHE_MARQUEUR.Select(p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName + " = " + buffTacheM.ID_TACHE
                                                    + " AND " + p_Planning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn.ColumnName + " = " + buffTacheM.NUM_MARQUEUR
                                                    , "", DataViewRowState.OriginalRows);
                                }
                                catch
                                {
                                }
                            }
                            if (buffTab != null && buffTab.Length == 1)
                            {
                                buffTacheM = buffTab[0];
                                buffTacheM.RejectChanges();
                                buffTacheM.SetModified();
                                buffTacheM.ItemArray = Array;
                            }
                            else
                            {
                                p_Planning.dsTache.TACHE_MARQUEUR.AddTACHE_MARQUEURRow(buffTacheM);
                            }
                            _rowItem = buffTacheM;
                        }
                        else
                        {
                            _rowItem.ItemArray = Array;
                        }
                        _IdTache = (Int64)_rowItem[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName];

                        claModifTache buffCol = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName]);
                        buffCol.ModifierTout();
                        p_Planning.ColModifTache.Add(buffCol);
                    }
                    break;
                case eTypeElementModification.Tache:
                    {
                        // The row from InitNewRow(0) has every column overwritten by the snapshot.
                        // Unlike the other cases, the Select below is not in a try, so its
                        // exceptions propagate.
                        dsTache.TACHERow buff_Tache = p_Planning.dsTache.TACHE.InitNewRow(0);
                        bool bReactive = false;
                        buff_Tache.ItemArray = Array;
                        if (!(buff_Tache[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName] is DBNull))
                        {
                            _rowItem = p_Planning.dsTache.TACHE.FindByID_TACHE((Int64)buff_Tache[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName]);
                        }
                        if (_rowItem == null)
                        {
                            dsTache.TACHERow[] buffTab = null;
                            // OriginalRows lets a task that was deleted since its last accepted
                            // state be revived instead of being added a second time.
                            buffTab = (dsTache.TACHERow[])p_Planning.dsTache.TACHE.Select(p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName + " = " + buff_Tache.ID_TACHE, "", DataViewRowState.OriginalRows);
                            // Here bReactive marks a brand-new row and makes the task change
                            // record an Ajout.
                            if (buffTab != null && buffTab.Length == 1)
                            {
                                buff_Tache = buffTab[0];
                                buff_Tache.RejectChanges();
                                buff_Tache.SetModified();
                                buff_Tache.ItemArray = Array;
                            }
                            else
                            {
                                p_Planning.dsTache.TACHE.AddTACHERow(buff_Tache);
                                bReactive = true;
                            }
                            _rowItem = buff_Tache;
                        }
                        else
                        {
                            _rowItem.ItemArray = Array;
                        }
                        _IdTache = (Int64)_rowItem[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName];

                        claModifTache buffCol = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName]);
                        if (bReactive)
                        {
                            buffCol.Action = eTypeActionModification.Ajout;
                        }
                        buffCol.ModifierTout();
                        p_Planning.ColModifTache.Add(buffCol);

                        claAppGestionTache buff_Gestion = null;
                        // When Factory returns false, a manager is built from the planning's Bag,
                        // loaded for the task and stored in Collection_Taches, replacing any entry
                        // under that id. Restauration("Ajout") then runs on the manager either
                        // way.
                        if (claAppGestionTache.Factory(p_Planning, _IdTache, out buff_Gestion, false) == false)
                        {
                            buff_Gestion = new claAppGestionTache(((claAppRoot)p_Planning).Bag, p_Planning);

                            if (buff_Gestion.Charger(_IdTache))
                            {

                                if (p_Planning.Collection_Taches.ContainsKey(_IdTache))
                                {
                                    p_Planning.Collection_Taches[_IdTache] = buff_Gestion;
                                }
                                else
                                {
                                    p_Planning.Collection_Taches.Add(_IdTache, buff_Gestion);
                                }
                            }
                        }

                        buff_Gestion.Restauration("Ajout");
                    }
                    break;
                case eTypeElementModification.Alertes:
                    {
                        // Alerts are keyed on ID_ALERTE. Everything sits in a try whose failures
                        // are shown in a message box instead of being thrown.
                        dsTache.TACHE_ALERTESRow buffAlerteH = p_Planning.dsTache.TACHE_ALERTES.InitNewRow();
                        buffAlerteH.ItemArray = Array;
                        try
                        {
                            //Le champ peut être null et provoquer une exception
                            if (!(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName] is DBNull))
                            {
                                _rowItem = p_Planning.dsTache.TACHE_ALERTES.FindByID_ALERTE((long)buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName]);
                            }

                            if (_rowItem == null)
                            {
                                dsTache.TACHE_ALERTESRow[] buff_Tab = null;
                                dsTache.TACHE_ALERTESRow[] buff_Tab2;
                                if (!(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName] is DBNull))
                                {
                                    // A deleted alert with the same id is searched first.
                                    // buff_Tab2 holds the rows returned for the task, as a
                                    // fallback in case reviving fails.
                                    buff_Tab = (dsTache.TACHE_ALERTESRow[])p_Planning.dsTache.TACHE_ALERTES.Select(p_Planning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName + " = " + buffAlerteH.ID_ALERTE, "", DataViewRowState.Deleted);
                                }

                                buff_Tab2 = (dsTache.TACHE_ALERTESRow[])p_Planning.dsTache.TACHE_ALERTES.FindByID_TACHE((long)buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName]);

                                if (buff_Tab != null && buff_Tab.Length == 1)
                                {
                                    try
                                    {
                                        // Reviving needs RejectChanges before SetModified, since
                                        // the row must be Unchanged. If any step throws, the
                                        // task's first alert row is edited in place instead, when
                                        // one exists.
                                        buff_Tab[0].RejectChanges();
                                        buff_Tab[0].SetModified();
                                        buff_Tab[0].ItemArray = Array;
                                        buffAlerteH = buff_Tab[0];
                                    }
                                    catch
                                    {
                                        if (buff_Tab2.Length >= 1)
                                        {
                                            buffAlerteH = buff_Tab2[0];
                                            buffAlerteH.BeginEdit();
                                            buffAlerteH.ItemArray = Array;
                                            buffAlerteH.EndEdit();
                                        }
                                    }
                                }
                                else
                                {
                                    // Without a deleted match, a current alert with the same task,
                                    // number, family, reference and class prevents the re-add.
                                    // Each value passes through SqlTools.Prepare before it is put
                                    // into the filter.
                                    string buff_Select = string.Empty;
                                    buff_Select = p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName + " = " + SqlTools.Prepare(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName]);
                                    buff_Select = buff_Select + " AND " + p_Planning.dsTache.TACHE_ALERTES.NUM_ALERTEColumn.ColumnName + " = " + SqlTools.Prepare(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.NUM_ALERTEColumn.ColumnName]);
                                    buff_Select = buff_Select + " AND " + p_Planning.dsTache.TACHE_ALERTES.ID_FAMILLE_ALERTEColumn.ColumnName + " = " + SqlTools.Prepare(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_FAMILLE_ALERTEColumn.ColumnName]);
                                    buff_Select = buff_Select + " AND " + p_Planning.dsTache.TACHE_ALERTES.ID_REFERENCEColumn.ColumnName + " = " + SqlTools.Prepare(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_REFERENCEColumn.ColumnName]);
                                    buff_Select = buff_Select + " AND " + p_Planning.dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName + " = " + SqlTools.Prepare(buffAlerteH[p_Planning.dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName]);
                                    dsTache.TACHE_ALERTESRow[] buff_Escape = (dsTache.TACHE_ALERTESRow[])p_Planning.dsTache.TACHE_ALERTES.Select(buff_Select, "", DataViewRowState.CurrentRows);
                                    if (buff_Escape.Length == 0)
                                    {
                                        // The row from InitNewRow already holds an ID_ALERTE
                                        // value. It is saved before the snapshot is copied in and
                                        // put back afterwards, so the re-added alert keeps that id
                                        // rather than the snapshot's.
                                        _rowItem = p_Planning.dsTache.TACHE_ALERTES.InitNewRow();
                                        long buff_id_alerte_Link = (long)_rowItem[p_Planning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName];

                                        _rowItem.ItemArray = Array;

                                        _rowItem[p_Planning.dsTache.TACHE_ALERTES.ID_ALERTEColumn.ColumnName] = buff_id_alerte_Link;

                                        buffAlerteH = (dsTache.TACHE_ALERTESRow)_rowItem;
                                        p_Planning.dsTache.TACHE_ALERTES.AddTACHE_ALERTESRow(buffAlerteH);
                                    }
                                }
                            }
                            else
                            {
                                buffAlerteH = (dsTache.TACHE_ALERTESRow)_rowItem;
                            }

                        // If a matching current alert blocked the re-add, buffAlerteH is still the
                        // unattached scratch row, and it becomes the tracked row.
                        _rowItem = buffAlerteH;
                        _IdTache = (long)_rowItem[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName];

                        claModifTache buffCol = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName]);
                        buffCol.ModifAlerte = true;
                        }
                        catch(Exception ex)
                        {
                            System.Windows.Forms.MessageBox.Show("Erreur Alerte Histo : "+ex.Message);
                        }
                    }
                    break;
                case eTypeElementModification.Commentaire:
                    {
                        // Comments are keyed on task id and user id read from a scratch copy of
                        // the snapshot. A live row with that key is simply overwritten.
                        dsTache.TACHE_MEMORow buff_TacheMemo = p_Planning.dsTache.TACHE_MEMO.InitNewRow();
                        buff_TacheMemo.ItemArray = Array;
                        Int64 idTache = buff_TacheMemo.ID_TACHE;
                        int idUser = buff_TacheMemo.ID_USER;
                        _rowItem = p_Planning.dsTache.TACHE_MEMO.FindByID_TACHEID_USER(idTache, idUser);
                        if (_rowItem == null)
                        {
                            dsTache.TACHE_MEMORow[] buffTab = (dsTache.TACHE_MEMORow[])p_Planning.dsTache.TACHE_MEMO.Select(p_Planning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName + " = " + buff_TacheMemo.ID_TACHE + " AND " + p_Planning.dsTache.TACHE_MEMO.ID_USERColumn.ColumnName + " = " + buff_TacheMemo.ID_USER, "", DataViewRowState.OriginalRows);
                            dsTache.TACHE_MEMORow row = p_Planning.dsTache.TACHE_MEMO.FindByID_TACHEID_USER(buff_TacheMemo.ID_TACHE, buff_TacheMemo.ID_USER);
                            // A single earlier comment is revived only when the snapshot's third
                            // value has non-blank text; with blank text the method returns without
                            // restoring anything. Without an earlier row, a new row is added only
                            // for non-blank memo text, and otherwise the method returns.
                            if (buffTab.Length == 1)
                            {
                                if (Array[2].ToString().Trim().Length > 0)
                                {
                                    try
                                    {
                                        buff_TacheMemo = buffTab[0];
                                        buff_TacheMemo.RejectChanges();
                                        buff_TacheMemo.SetModified();
                                        buff_TacheMemo.ItemArray = Array;
                                    }
                                    catch
                                    {
                                        // If reviving throws, the row found by key is edited
                                        // instead, when it exists.
                                        if (row != null)
                                        {
                                            row.BeginEdit();
                                            row.ItemArray = Array;
                                            row.EndEdit();
                                        }

                                    }
                                }
                                else
                                {
                                    return;
                                }
                            }
                            else if (buff_TacheMemo.TACHE_MEMO_USER.Trim().Length > 0)
                            {
                                p_Planning.dsTache.TACHE_MEMO.AddTACHE_MEMORow(buff_TacheMemo);
                            }
                            else
                            {
                                claModifTache buffCol = new claModifTache(idTache);
                                buffCol.ModifierTout();
                                return;
                            }
                            _rowItem = buff_TacheMemo;
                        }
                        else
                        {
                            _rowItem.ItemArray = Array;
                        }
                        // From here on _rowItem is the row that was overwritten, revived or added,
                        // and _IdTache is read from it.
                        _IdTache = (Int64)_rowItem[p_Planning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName];

                        claModifTache buffCol2 = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName]);
                        buffCol2.ModifierTout();

                        claAppGestionTache buff_Commentaires = null;
                        // The comment is registered by user id with a loaded task manager, looked
                        // up by the task id read from the snapshot.
                        claAppGestionTache.Factory(p_Planning, idTache, out buff_Commentaires, false);
                        if (buff_Commentaires != null && buff_Commentaires.EstCharger == true)
                        {
                            buff_Commentaires.Commentaires.Add_Commentaire(buff_TacheMemo.ID_USER);
                        }
                    }
                    break;
                case eTypeElementModification.InformationProcess:
                    {
                        // Process information is keyed on the first two snapshot values, task id
                        // and number. With either one DBNull the method returns without doing
                        // anything.
                        dsTache.TACHE_INFO_PROCESSRow buff_TacheIP = null;

                        Int64 id_Tache = 0;
                        short Num_IP = 0;
                        if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                        {
                            id_Tache = (Int64)Array[0];
                            Num_IP = (short)Array[1];
                        }
                        else
                        {
                            id_Tache = 0;
                            return;
                        }

                        if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                        {
                            _rowItem = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((int)id_Tache, Num_IP);
                        }

                        if (_rowItem == null)
                        {
                            dsTache.TACHE_INFO_PROCESSRow[] buff_Tab = null;
                            try
                            {
                                buff_Tab = (dsTache.TACHE_INFO_PROCESSRow[])p_Planning.dsTache.TACHE_INFO_PROCESS.Select(p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName + " = " + id_Tache + " AND " + p_Planning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName + " = " + Num_IP, "", DataViewRowState.OriginalRows);
                            }
                            catch
                            {

                            }

                            dsTache.TACHE_INFO_PROCESSRow buff_ROW = null;

                            // The first non-null earlier row is reused. An Added row is accepted
                            // and any other is rejected, both of which leave it Unchanged, so
                            // SetModified can mark it before the snapshot is written.
                            if (buff_Tab != null && buff_Tab.Length >= 1)
                            {
                                try
                                {
                                    //prb si plusieurs lignes de même Id
                                    foreach (DataRow row in buff_Tab)
                                    {
                                        if (row != null)
                                        {
                                            //reject que lorsque role !=added	
                                            if (row.RowState != DataRowState.Added)
                                            {
                                                row.RejectChanges();
                                            }
                                            else
                                            {
                                                //données chargée mais pas sauvegardé
                                                row.AcceptChanges();
                                            }

                                            row.SetModified();
                                            row.ItemArray = Array;
                                            buff_TacheIP = (dsTache.TACHE_INFO_PROCESSRow)row;
                                            break;
                                        }
                                    }
                                }
                                catch
                                {

                                }

                            }
                            else
                            {
                                // With no earlier row, the key is looked up again, and a new row
                                // is added only if it is still absent.
                                try
                                {
                                    buff_ROW = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((int)id_Tache, Num_IP);
                                    if (buff_ROW == null)
                                    {
                                        buff_TacheIP = (dsTache.TACHE_INFO_PROCESSRow)p_Planning.dsTache.TACHE_INFO_PROCESS.InitNewRow();
                                        buff_TacheIP.ItemArray = Array;
                                        p_Planning.dsTache.TACHE_INFO_PROCESS.AddTACHE_INFO_PROCESSRow(buff_TacheIP);
                                    }
                                    else
                                    {
                                        buff_TacheIP = buff_ROW;
                                    }
                                }
                                catch
                                {

                                }
                            }
                            _rowItem = buff_TacheIP;
                        }
                        else
                        {
                            // A deleted tracked row is restored with RejectChanges when no other
                            // live row has its key. Otherwise AcceptChanges makes its deletion
                            // final, which removes it from the table, and the live row is used
                            // instead.
                            if (_rowItem.RowState == DataRowState.Deleted)//Reactivation d'un INFO PROCESS
                            {
                                dsTache.TACHE_INFO_PROCESSRow buff_ROW = null;
                                buff_ROW = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((int)id_Tache, Num_IP);
                                if (buff_ROW == null)
                                {
                                    _rowItem.RejectChanges();
                                }
                                else
                                {
                                    _rowItem.AcceptChanges();
                                    _rowItem = buff_ROW;
                                }
                            }
                            else if (_rowItem.RowState == DataRowState.Detached)
                            {
                                // A detached tracked row is replaced by the live row with the same
                                // key. When there is none, a new row built from the snapshot is
                                // added.
                                dsTache.TACHE_INFO_PROCESSRow buff_ROW = null;
                                try
                                {
                                    buff_ROW = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((int)id_Tache, Num_IP);
                                    if (buff_ROW == null)
                                    {
                                        buff_TacheIP = (dsTache.TACHE_INFO_PROCESSRow)p_Planning.dsTache.TACHE_INFO_PROCESS.InitNewRow();
                                        buff_TacheIP.ItemArray = Array;
                                        p_Planning.dsTache.TACHE_INFO_PROCESS.AddTACHE_INFO_PROCESSRow(buff_TacheIP);
                                    }
                                    else if (_rowItem != buff_ROW)
                                    {
                                        _rowItem.RejectChanges();
                                        _rowItem = buff_ROW;
                                    }
                                }
                                catch
                                {

                                }
                            }

                            // The snapshot is then written over whichever row is tracked. A
                            // failure here is ignored.
                            try
                            {
                                _rowItem.ItemArray = Array;
                            }
                            catch { }
                        }

                        try
                        {
                            // The rest runs only when the row has a task id, and every failure in
                            // this block is swallowed.
                            if (_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName] is DBNull == false)
                            {
                                _IdTache = (Int64)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName];
                                short Num_Info = (short)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName];

                                claModifTache buffCol = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName]);
                                buffCol.ModifAlerte = true;

                                claAppGestionTacheInformationProcess buff_InformationProcess = null;
                                if (claAppGestionTacheInformationProcess.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName], (short)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName], out buff_InformationProcess))
                                {
                                    claAppGestionTache buff_GestionTache = null;
                                    // When the manager's record is detached, the manager is
                                    // unloaded, reloaded for the same task and number and
                                    // validated. The task manager then reloads that number.
                                    if (buff_InformationProcess.Enregistrement.RowState == DataRowState.Detached)
                                    {
                                        buff_InformationProcess.DechargerInt();
                                        buff_InformationProcess.Charger(_IdTache, Num_Info);
                                        int Index = -1;
                                        buff_InformationProcess.Valider(ref Index);
                                    }
                                    if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName], out buff_GestionTache, false))
                                    {
                                        buff_GestionTache.InformationsProcess.Recharger((int)(short)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName]);
                                    }
                                }
                            }
                        }
                        catch { }
                    }
                    break;
                case eTypeElementModification.BesoinTache:
                    {
                        // Task needs repeat the process-information sequence, with an int need
                        // number as the second key.
                        dsTache.TACHE_BESOINRow buff_TacheBesoin = null;

                        Int64 id_Tache = 0;
                        int Num_besoin = 0;
                        if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                        {
                            id_Tache = (Int64)Array[0];
                            Num_besoin = (int)Array[1];
                        }
                        else
                        {
                            id_Tache = 0;
                            return;
                        }

                        if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                        {
                            _rowItem = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((int)id_Tache, Num_besoin);
                        }

                        if (_rowItem == null)
                        {
                            dsTache.TACHE_BESOINRow[] buff_Tab = null;
                            try
                            {
                                buff_Tab = (dsTache.TACHE_BESOINRow[])p_Planning.dsTache.TACHE_BESOIN.Select(p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName + " = " + id_Tache + " AND " + p_Planning.dsTache.TACHE_BESOIN.ID_BESOINColumn.ColumnName + " = " + Num_besoin, "", DataViewRowState.OriginalRows);
                            }
                            catch
                            {

                            }

                            dsTache.TACHE_BESOINRow buff_ROW = null;

                            // The same revival rule as for process information: Added rows are
                            // accepted, others rejected, then marked Modified and overwritten.
                            if (buff_Tab != null && buff_Tab.Length >= 1)
                            {
                                try
                                {
                                    foreach (DataRow row in buff_Tab)
                                    {
                                        if (row != null)
                                        {
                                            if (row.RowState != DataRowState.Added)
                                            {
                                                row.RejectChanges();
                                            }
                                            else
                                            {
                                                row.AcceptChanges();
                                            }

                                            row.SetModified();
                                            row.ItemArray = Array;
                                            buff_TacheBesoin = (dsTache.TACHE_BESOINRow)row;
                                            break;
                                        }
                                    }
                                }
                                catch
                                {

                                }

                            }
                            else
                            {
                                try
                                {
                                    buff_ROW = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((int)id_Tache, Num_besoin);
                                    if (buff_ROW == null)
                                    {
                                        buff_TacheBesoin = (dsTache.TACHE_BESOINRow)p_Planning.dsTache.TACHE_BESOIN.InitNewRow();
                                        buff_TacheBesoin.ItemArray = Array;
                                        p_Planning.dsTache.TACHE_BESOIN.AddTACHE_BESOINRow(buff_TacheBesoin);
                                    }
                                    else
                                    {
                                        buff_TacheBesoin = buff_ROW;
                                    }
                                }
                                catch
                                {

                                }
                            }
                            _rowItem = buff_TacheBesoin;
                        }
                        else
                        {
                            // Reactivation of a deleted need follows the process-information rule:
                            // restore it, or make the deletion final and use the live row.
                            if (_rowItem.RowState == DataRowState.Deleted)//Reactivation d'un BESOIN
                            {
                                dsTache.TACHE_BESOINRow buff_ROW = null;
                                buff_ROW = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((int)id_Tache, Num_besoin);
                                if (buff_ROW == null)
                                {
                                    _rowItem.RejectChanges();
                                }
                                else
                                {
                                    _rowItem.AcceptChanges();
                                    _rowItem = buff_ROW;
                                }
                            }
                            else if (_rowItem.RowState == DataRowState.Detached)
                            {
                                dsTache.TACHE_BESOINRow buff_ROW = null;
                                try
                                {
                                    buff_ROW = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((int)id_Tache, Num_besoin);
                                    if (buff_ROW == null)
                                    {
                                        buff_TacheBesoin = (dsTache.TACHE_BESOINRow)p_Planning.dsTache.TACHE_BESOIN.InitNewRow();
                                        buff_TacheBesoin.ItemArray = Array;
                                        p_Planning.dsTache.TACHE_BESOIN.AddTACHE_BESOINRow(buff_TacheBesoin);
                                    }
                                    else if (_rowItem != buff_ROW)
                                    {
                                        _rowItem.RejectChanges();
                                        _rowItem = buff_ROW;
                                    }
                                }
                                catch
                                {

                                }
                            }

                            // As for process information, a failed write of the snapshot is
                            // ignored.
                            try
                            {
                                _rowItem.ItemArray = Array;
                            }
                            catch { }
                        }

                        try
                        {
                            // The need manager is refreshed the same way as the
                            // process-information manager.
                            if (_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName] is DBNull == false)
                            {
                                _IdTache = (Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName];
                                int Num_Besoin = (int)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_BESOINColumn.ColumnName];

                                claModifTache buffCol = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName]);
                                buffCol.ModifAlerte = true;

                                claAppGestionTacheBesoins buff_TacheBesoins = null;
                                if (claAppGestionTacheBesoins.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName], (int)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_BESOINColumn.ColumnName], out buff_TacheBesoins))
                                {
                                    claAppGestionTache buff_GestionTache = null;
                                    if (buff_TacheBesoins.Enregistrement.RowState == DataRowState.Detached)
                                    {
                                        buff_TacheBesoins.DechargerInt();
                                        buff_TacheBesoins.Charger(_IdTache, Num_Besoin);
                                        int Index = -1;
                                        buff_TacheBesoins.Valider(ref Index);
                                    }
                                    if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName], out buff_GestionTache, false))
                                    {
                                        buff_GestionTache.Besoins.Recharger((int)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_BESOINColumn.ColumnName]);
                                    }
                                }
                            }
                        }
                        catch { }
                    }
                    break;
                default:
                    break;
            }
            // The & binds tighter than &&, so the null test and p_EtatInitial are combined first,
            // and RowState is read only for an existing row. Alerts are excluded from this reset.
            if (_rowItem != null & p_EtatInitial && _TypeElement != eTypeElementModification.Alertes && _rowItem.RowState != DataRowState.Detached)
            {
                try
                {
                    // Only a row with an original version is accepted, so a plain Added row is
                    // left alone. An Unchanged row is then marked Added if it was new when
                    // captured. Otherwise it is marked Modified, and _rowStateInitial is updated
                    // to Modified.
                    if (_rowItem.HasVersion(DataRowVersion.Original))
                    {
                        _rowItem.AcceptChanges();
                    }

                    if (_rowItem.RowState == DataRowState.Unchanged)
                    {
                        if (_rowStateInitial == DataRowState.Added)
                        {
                            _rowItem.SetAdded();
                        }
                        else
                        {
                            _rowStateInitial = DataRowState.Modified;
                            _rowItem.SetModified();
                        }
                    }
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Writes one snapshot over the row: the initial one for undo and the final one for redo,
        /// with no fallback when it is empty. If the tracked row is missing, detached or deleted,
        /// the live row is found by the snapshot's key and its change state is reset; with no live
        /// row the method returns. Afterwards each element type refreshes its managers, and all but
        /// links queue a full-change record.
        /// </summary>
        private void Action_Modifier(bool p_EtatInitial, ClaAppPlanning p_Planning)
        {
            // A null planning is rejected here with an exception, before the status is checked.
            if (p_Planning == null)
            {
                throw new ArgumentNullException("p_Planning");
            }

            if (Statut == eTypeStatutModification.Erreur)
            {
                return;
            }

            object[] Array;

            if (p_EtatInitial == true)
            {
                Array = _oEtatInitial;
            }
            else
            {
                Array = _oEtatFinal;
            }

            // With the same | versus || precedence as elsewhere, the state tests run only for a
            // non-null row.
            if (_rowItem == null || _rowItem.RowState == DataRowState.Detached | _rowItem.RowState == DataRowState.Deleted)
            {
                switch (_TypeElement)
                {
                    case eTypeElementModification.ElementTechnique:
                        {
                            // Each case builds a scratch row from the snapshot only to read its
                            // key. The scratch row is then dropped, and the live row, if found,
                            // replaces _rowItem. Lookup failures are swallowed.
                            dsTache.TACHE_ELEMENT_TECHNIQUERow buffElementT = p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NewTACHE_ELEMENT_TECHNIQUERow();
                            buffElementT.ItemArray = Array;
                            try
                            {
                                if (!(buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName] is DBNull)
                                    && !(buffElementT[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName] is DBNull))
                                {
                                    _rowItem = p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.FindByID_TACHENUM_ELEMENT_TECHNIQUE(buffElementT.ID_TACHE, buffElementT.NUM_ELEMENT_TECHNIQUE);
                                }
                            }
                            catch { }
                            buffElementT = null;
                        }
                        break;
                    case eTypeElementModification.Lien:
                        {
                            dsLien.LIENRow buffLien = p_Planning.dsLien.LIEN.NewLIENRow();
                            buffLien.ItemArray = Array;
                            try
                            {
                                if (!(buffLien[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName] is DBNull) && !(buffLien[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName] is DBNull) && !(buffLien[p_Planning.dsLien.LIEN.TYPE_LIENColumn.ColumnName] is DBNull))
                                {
                                    _rowItem = p_Planning.dsLien.LIEN.FindByID_TACHE_SOURCEID_TACHE_DESTINATIONTYPE_LIEN(buffLien.ID_TACHE_SOURCE, buffLien.ID_TACHE_DESTINATION, buffLien.TYPE_LIEN);
                                }
                            }
                            catch { }
                            buffLien = null;
                        }
                        break;
                    case eTypeElementModification.Marqueur:
                        {
                            dsTache.TACHE_MARQUEURRow buffTacheM = p_Planning.dsTache.TACHE_MARQUEUR.NewTACHE_MARQUEURRow();
                            buffTacheM.ItemArray = Array;
                            try
                            {
                                if (!(buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName] is DBNull) && !(buffTacheM[p_Planning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn.ColumnName] is DBNull))
                                {
                                    _rowItem = p_Planning.dsTache.TACHE_MARQUEUR.FindByID_TACHENUM_MARQUEUR(buffTacheM.ID_TACHE, buffTacheM.NUM_MARQUEUR);
                                }
                            }
                            catch { }
                            buffTacheM = null;
                        }
                        break;
                    case eTypeElementModification.Tache:
                        {
                            // Tasks are found by ID_TACHE alone.
                            dsTache.TACHERow buffTache = p_Planning.dsTache.TACHE.NewTACHERow();
                            buffTache.ItemArray = Array;
                            try
                            {
                                if (!(buffTache[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName] is DBNull))
                                {
                                    _rowItem = p_Planning.dsTache.TACHE.FindByID_TACHE(buffTache.ID_TACHE);
                                }
                            }
                            catch { }
                            buffTache = null;
                        }
                        break;
                    case eTypeElementModification.Commentaire:
                        {
                            dsTache.TACHE_MEMORow buffTacheM = p_Planning.dsTache.TACHE_MEMO.NewTACHE_MEMORow();
                            buffTacheM.ItemArray = Array;
                            try
                            {
                                if (!(buffTacheM[p_Planning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName] is DBNull) && !(buffTacheM[p_Planning.dsTache.TACHE_MEMO.ID_USERColumn.ColumnName] is DBNull))
                                {
                                    _rowItem = p_Planning.dsTache.TACHE_MEMO.FindByID_TACHEID_USER(buffTacheM.ID_TACHE, buffTacheM.ID_USER);
                                }
                            }
                            catch { }

                            buffTacheM = null;
                        }
                        break;
                    case eTypeElementModification.Alertes:
                        {
                            // Alerts are located by their ID_ALERTE value.
                            dsTache.TACHE_ALERTESRow buffTacheA = p_Planning.dsTache.TACHE_ALERTES.NewTACHE_ALERTESRow();
                            buffTacheA.ItemArray = Array;
                            try
                            {
                                if (!(buffTacheA[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName] is DBNull))
                                {
                                    _rowItem = p_Planning.dsTache.TACHE_ALERTES.FindByID_ALERTE(buffTacheA.ID_ALERTE);
                                }
                            }
                            catch { }

                            buffTacheA = null;
                        }
                        break;
                    case eTypeElementModification.InformationProcess:
                        {
                            try
                            {
                                if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                                {
                                    // Process information and needs take their key directly from
                                    // the first two snapshot values.
                                    _rowItem = p_Planning.dsTache.TACHE_INFO_PROCESS.FindByID_TACHENUM_INFO_PROCESS((Int64)Array[0], (short)Array[1]);
                                }
                            }
                            catch { }
                        }
                        break;
                    case eTypeElementModification.BesoinTache:
                        {
                            try
                            {
                                if (!(Array[0] is DBNull) && !(Array[1] is DBNull))
                                {
                                    _rowItem = p_Planning.dsTache.TACHE_BESOIN.FindByID_TACHEID_BESOIN((Int64)Array[0], (int)Array[1]);
                                }
                            }
                            catch { }
                        }
                        break;
                    default:
                        break;
                }

                if (_rowItem == null)
                {
                    return;
                }

                // The row found by key still carries its pending changes here. AcceptChanges
                // clears them, and SetAdded or SetModified, which both need an Unchanged row,
                // restore the state captured by Initialiser. Any other captured state leaves the
                // row as found.
                switch (this._rowStateInitial)
                {
                    case DataRowState.Added:
                        {
                            // For example, a row that was Added when captured and is now Modified
                            // becomes Unchanged, then Added again.
                            _rowItem.AcceptChanges();
                            _rowItem.SetAdded();
                        }
                        break;
                    case DataRowState.Modified:
                        {
                            _rowItem.AcceptChanges();
                            _rowItem.SetModified();
                        }
                        break;
                }
            }

            // Also reached when the tracked row was live from the start, in which case its change
            // state is left as it is.
            if (_rowItem == null)
            {
                return;
            }

            // BeginEdit and EndEdit wrap the assignment so that all columns are committed to the
            // Current version as one edit.
            _rowItem.BeginEdit();
            _rowItem.ItemArray = Array;
            _rowItem.EndEdit();

            claModifTache buff_ModifTache = null;
            switch (_TypeElement)
            {
                case eTypeElementModification.ElementTechnique:
                    // Technical elements only need the full-change record for their task.
                    buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn.ColumnName]);
                    break;
                case eTypeElementModification.Lien:
                    // Link modifications queue a link change record instead of a task record. They
                    // refresh the source's outgoing links, gamme, marker alerts, latest dates and
                    // alerts. They refresh the destination's incoming links, gamme, earliest dates
                    // and alerts, and propagate its constraints.
                    buff_ModifTache = null;
                    dsLien.LIENRow buffLien = p_Planning.dsLien.LIEN.NewLIENRow();
                    if (p_EtatInitial == true)
                    {
                        buffLien.ItemArray = _oEtatFinal;
                    }
                    else
                    {
                        buffLien.ItemArray = _oEtatInitial;
                    }
                    claModifLien buffModifL = new claModifLien((Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName], (Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName], (short)_rowItem[p_Planning.dsLien.LIEN.TYPE_LIENColumn.ColumnName], eTypeActionModification.Modification);
                    p_Planning.ColModifLiens.Add(buffModifL);

                    claAppGestionTache buff_Gestion = null;
                    if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName], out buff_Gestion, true))
                    {
                        buff_Gestion.Actualise_LiensSortants();
                        buff_Gestion.Actualise_Gamme(new List<long>());
                        buff_Gestion.ColGestionMarqueurs.SetAlerte_Marqueurs(true);
                        buff_Gestion.Recalcul_Date_Au_PlusTard();
                        buff_Gestion.Alertes.Recharger();
                        buff_Gestion.Calcul_Alertes(false);

                    }

                    if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName], out buff_Gestion, true))
                    {
                        buff_Gestion.Actualise_LiensEntrants();
                        buff_Gestion.Actualise_Gamme(new List<long>());
                        buff_Gestion.Recalcul_Date_Au_PlusTot();
                        buff_Gestion.Alertes.Recharger();
                        buff_Gestion.Calcul_Alertes(false);
                        buff_Gestion.PropagerContraintes(false);
                    }
                    break;
                case eTypeElementModification.Marqueur:
                    {
                        claAppGestionTache buff_GestionTache = null;
                        if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName], out buff_GestionTache, true))
                        {
                            // If a marker manager exists for that number, it refreshes its history
                            // before the task's marker alerts are flagged and its alerts
                            // recomputed.
                            claAppGestionTacheMarqueur buff_GestionMarqueur = buff_GestionTache.ColGestionMarqueurs.GetMarqueur((short)_rowItem[p_Planning.dsTache.TACHE_MARQUEUR.NUM_MARQUEURColumn.ColumnName]);
                            if (buff_GestionMarqueur != null)
                            {
                                buff_GestionMarqueur.Actualise_Historique();
                            }
                            buff_GestionTache.ColGestionMarqueurs.SetAlerte_Marqueurs(true);
                            buff_GestionTache.Alertes.Recharger();
                            buff_GestionTache.Calcul_Alertes(false);
                        }

                        buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_MARQUEUR.ID_TACHEColumn.ColumnName]);
                    }
                    break;
                case eTypeElementModification.Tache:
                    {
                        claAppGestionTache buff_GestionTache = null;
                        if (claAppGestionTache.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName], out buff_GestionTache, true))
                        {
                            // The task manager re-runs its internal checks, resets its calculation
                            // and its needs, and then recomputes machine needs.
                            buff_GestionTache.Controle_Interne();
                            buff_GestionTache.ReinitCalcul(true);
                            buff_GestionTache.Besoins.Reinitialise();
                            buff_GestionTache.Besoins.Besoins_Machines();

                            // For a task no longer to be planned, the unplanned-task notification
                            // alert is removed. Alerts are saved, reloaded and recomputed only
                            // when one was actually removed.
                            if (!buff_GestionTache.A_Planifier)
                            {
                                bool buffMAJ = buff_GestionTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0);

                                if (buffMAJ)
                                {
                                    buff_GestionTache.Alertes.Enregistrer();
                                    buff_GestionTache.Alertes.Recharger();
                                    buff_GestionTache.Calcul_Alertes(false);
                                }
                            }

                        }

                        buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE.ID_TACHEColumn.ColumnName]);
                    }
                    break;
                case eTypeElementModification.Alertes:
                    // Alerts, comments and process information only queue a record for their task.
                    buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName]);
                    break;
                case eTypeElementModification.Commentaire:
                    buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_MEMO.ID_TACHEColumn.ColumnName]);
                    break;
                case eTypeElementModification.InformationProcess:
                    buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName]);
                    break;
                case eTypeElementModification.BesoinTache:
                    {
                        buff_ModifTache = new claModifTache((Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName]);

                        // Collection_Taches_Besoins maps a task id to a Hashtable of need managers
                        // keyed by the boxed need-number value. A cached manager is saved with
                        // Enregistrer; otherwise Factory is called for that task and need.
                        Hashtable buff_GestionBesoin = (Hashtable)p_Planning.Collection_Taches_Besoins[(Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName]];
                        claAppGestionTacheBesoins buff_Besoin = null;
                        if (buff_GestionBesoin != null)
                        {
                            buff_Besoin = (claAppGestionTacheBesoins)buff_GestionBesoin[_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_BESOINColumn.ColumnName]];
                            if (buff_Besoin != null)
                            {
                                buff_Besoin.Enregistrer();
                            }
                        }
                        else
                        {
                            if (claAppGestionTacheBesoins.Factory(p_Planning, (Int64)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_TACHEColumn.ColumnName], (int)_rowItem[p_Planning.dsTache.TACHE_BESOIN.ID_BESOINColumn.ColumnName], out buff_Besoin))
                            {
                            }
                        }
                    }
                    break;
                default:
                    buff_ModifTache = null;
                    break;
            }
            // Every queued task record is marked fully modified before it is added.
            if (buff_ModifTache != null)
            {
                buff_ModifTache.ModifierTout();
                p_Planning.ColModifTache.Add(buff_ModifTache);
            }
        }
        #endregion

        #region Membres de IDisposable

        /// <summary>
        /// Clears the snapshot arrays so their values are released; the flag makes repeated calls
        /// do nothing. The initial array is tested for null because a failed From_XML decode leaves
        /// it null.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    if (_oEtatInitial != null)
                    {
                        Array.Clear(_oEtatInitial, 0, _oEtatInitial.Length);
                    }
                    Array.Clear(_oEtatFinal, 0, _oEtatFinal.Length);
                }
            }
            disposedValue = true;
        }

        /// <summary>
        /// Standard dispose pattern: managed cleanup first, then removal from the finalizer queue.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The finalizer has an empty body, and Dispose suppresses it.
        /// </summary>
        ~claAppHistorique()
        {
        }
        #endregion

        #region Interface IComparable

        /// <summary>
        /// Tests whether another entry targets the same row. It returns 1 when obj is a
        /// claAppHistorique of the same element type whose row has equal key values, and 0
        /// otherwise. Any exception, such as from a null obj, a null row or a missing column,
        /// yields 0. Only ElementTechnique, Lien, Marqueur, Tache, Alertes and Commentaire are
        /// compared; every other element type gives 0.
        /// </summary>
        public int CompareTo(object obj)
        {
            claAppHistorique buffIH;
            DataRowVersion buff_ItemVersion = DataRowVersion.Current;
            DataRowVersion buff_IhVersion = DataRowVersion.Current;
            try
            {
                // An exact type comparison, so instances of a derived type never match.
                if (obj.GetType() != typeof(claAppHistorique))
                {
                    return (0);
                }
                else
                {
                    buffIH = (claAppHistorique)obj;
                    if (buffIH.TypeElement != this.TypeElement)
                    {
                        return (0);
                    }
                    else
                    {
                        // A deleted row has no Current version, so its key is read from the
                        // Original version. Every other state reads Current.
                        switch (_rowItem.RowState)
                        {
                            case DataRowState.Unchanged:
                                buff_ItemVersion = DataRowVersion.Current;
                                break;
                            case DataRowState.Added:
                                buff_ItemVersion = DataRowVersion.Current;
                                break;
                            case DataRowState.Detached:
                                buff_ItemVersion = DataRowVersion.Current;
                                break;
                            case DataRowState.Deleted:
                                buff_ItemVersion = DataRowVersion.Original;
                                break;
                            case DataRowState.Modified:
                                buff_ItemVersion = DataRowVersion.Current;
                                break;
                        }

                        // The other entry's version is chosen the same way from its own row state.
                        switch (buffIH.Item.RowState)
                        {
                            case DataRowState.Unchanged:
                                buff_IhVersion = DataRowVersion.Current;
                                break;
                            case DataRowState.Added:
                                buff_IhVersion = DataRowVersion.Current;
                                break;
                            case DataRowState.Detached:
                                buff_IhVersion = DataRowVersion.Current;
                                break;
                            case DataRowState.Deleted:
                                buff_IhVersion = DataRowVersion.Original;
                                break;
                            case DataRowState.Modified:
                                buff_IhVersion = DataRowVersion.Current;
                                break;
                        }

                        switch (TypeElement)
                        {
                            case eTypeElementModification.ElementTechnique:
                                {
                                    // Column names are lower-cased before lookup, and DataRow's
                                    // name indexer falls back to a case-insensitive match.
                                    // object.Equals compares the boxed values, so two Int64 task
                                    // ids of 12 match, but values of different types do not.
                                    if (object.Equals(buffIH.Item["ID_TACHE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE".ToLowerInvariant(), buff_ItemVersion])
                                        && object.Equals(buffIH.Item["NUM_ELEMENT_TECHNIQUE".ToLowerInvariant(), buff_IhVersion], this._rowItem["NUM_ELEMENT_TECHNIQUE".ToLowerInvariant(), buff_ItemVersion]))
                                    {
                                        return (1);
                                    }
                                }
                                break;
                            case eTypeElementModification.Lien:
                                {
                                    // Links match on source and destination only, whatever their
                                    // type.
                                    if (object.Equals(buffIH.Item["ID_TACHE_SOURCE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE_SOURCE".ToLowerInvariant(), buff_ItemVersion])
                                        && object.Equals(buffIH.Item["ID_TACHE_DESTINATION".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE_DESTINATION".ToLowerInvariant(), buff_ItemVersion]))
                                    {
                                        return (1);
                                    }
                                }
                                break;
                            case eTypeElementModification.Marqueur:
                                {
                                    // Markers match on task id and marker number.
                                    if (object.Equals(buffIH.Item["ID_TACHE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE".ToLowerInvariant(), buff_ItemVersion])
                                        && object.Equals(buffIH.Item["NUM_MARQUEUR".ToLowerInvariant(), buff_IhVersion], this._rowItem["NUM_MARQUEUR".ToLowerInvariant(), buff_ItemVersion]))
                                    {
                                        return (1);
                                    }
                                }
                                break;
                            case eTypeElementModification.Tache:
                                {
                                    // Tasks match on task id alone.
                                    if (object.Equals(buffIH.Item["ID_TACHE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE".ToLowerInvariant(), buff_ItemVersion]))
                                    {
                                        return (1);
                                    }
                                }
                                break;
                            case eTypeElementModification.Alertes:
                                {
                                    // Alerts match on task id and the ID_NUM_ALERTE column.
                                    if (object.Equals(buffIH.Item["ID_TACHE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE".ToLowerInvariant(), buff_ItemVersion])
                                        && object.Equals(buffIH.Item["ID_NUM_ALERTE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_NUM_ALERTE".ToLowerInvariant(), buff_ItemVersion]))
                                    {
                                        return (1);
                                    }
                                }
                                break;
                            case eTypeElementModification.Commentaire:
                                {
                                    // Comments match on task id and user id.
                                    if (object.Equals(buffIH.Item["ID_TACHE".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_TACHE".ToLowerInvariant(), buff_ItemVersion])
                                        && object.Equals(buffIH.Item["ID_USER".ToLowerInvariant(), buff_IhVersion], this._rowItem["ID_USER".ToLowerInvariant(), buff_ItemVersion]))
                                    {
                                        return (1);
                                    }
                                }
                                break;
                        }
                    }
                }
            }
            catch { }

            // Reached on no match, on an element type without a case, or after a swallowed
            // exception.
            return (0);
        }
        #endregion
    }
}
