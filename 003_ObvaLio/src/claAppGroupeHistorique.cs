/*
 * Gathers the modifications of one undo step and moves the planning between the step's initial and
 * final states. A group is filled with Ajoute_Modification and, for scheduling or Action groups,
 * the Sauvegarde calls. It is then closed by Valider, which records the final state; after that,
 * Defaire and Refaire switch it between undone and applied. Neighbours are joined through
 * Lie_Groupe_Precedent and Lie_Groupe_Suivant, which keep both links of a pair pointing at each
 * other. To_XML and From_XML write and read a group as text, and its neighbours are kept there
 * only as numbers.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// One step of the planning history: the modifications (claAppHistorique) made together,
    /// undone and redone together. The groups form a list (Groupe_Precedent, Groupe_Suivant)
    /// kept by claAppGestionHistorique. A group is either applied (Position_Finale) or undone
    /// (Position_Initiale). An Action group also keeps the planning-assist mode before and
    /// after; a scheduling group keeps the task table before and after.
    /// </summary>
    public class claAppGroupeHistorique
    {
        private claAppGestionHistorique _oGestion;
        /// <summary>
        /// Kept in order of addition: Defaire walks it backwards, Refaire forwards, and To_XML
        /// writes it in that order.
        /// </summary>
        private readonly List<claAppHistorique> _lstModifications = new List<claAppHistorique>();
        private claAppGroupeHistorique _oGroupePrecedent;
        private claAppGroupeHistorique _oGroupeSuivant;
        /// <summary>
        /// Copy of the TACHE table taken by Sauvegarde_Etat_Dataset_Initial; while it is set the
        /// group is not empty and Valider also takes _dtTachesFinales.
        /// </summary>
        private DataTable _dtTachesInitiales;
        private DataTable _dtTachesFinales;

        public claAppGroupeHistorique(ref claAppGestionHistorique p_oGestion)
        {
            _oGestion = p_oGestion;
            Designation = string.Empty;
            Type_Groupe = eTypeGroupeHistorique.Standard;
            Action_Initiale = eTypeActionGroupeHistorique.Aucune;
            Action_Finale = eTypeActionGroupeHistorique.Aucune;
            // A new group counts as undone until Valider applies it.
            Position_Initiale = true;
            ListeInitialeTacheSelectionnee = new List<long>();
            ListeFinaleTacheSelectionnee = new List<long>();
        }

        public claAppGroupeHistorique(ref claAppGestionHistorique p_oGestion, string p_strDesignation, eTypeGroupeHistorique p_eTypeGroupe, eTypeActionGroupeHistorique p_eTypeAction)
            : this(ref p_oGestion)
        {
            // A null designation becomes empty, so To_XML can always encode it.
            Designation = p_strDesignation ?? string.Empty;
            Type_Groupe = p_eTypeGroupe;
            // Only the final mode comes from the caller; Action_Initiale stays Aucune until
            // Sauvergarde_Etat_Action_Initiale reads the registry.
            Action_Finale = p_eTypeAction;
        }

        #region Propriétés
        public int Numero { get; set; }

        public string Designation { get; private set; }

        public eTypeGroupeHistorique Type_Groupe { get; private set; }

        /// <summary>Planning-assist mode before the group (Action groups).</summary>
        public eTypeActionGroupeHistorique Action_Initiale { get; private set; }

        /// <summary>Planning-assist mode the group sets (Action groups).</summary>
        public eTypeActionGroupeHistorique Action_Finale { get; private set; }

        /// <summary>The group is undone.</summary>
        public bool Position_Initiale { get; private set; }

        /// <summary>The group is applied.</summary>
        public bool Position_Finale
        {
            get { return !Position_Initiale; }
        }

        public DateTime DateDebutGauche { get; set; }

        public DateTime DateFinGauche { get; set; }

        public List<long> ListeInitialeTacheSelectionnee { get; set; }

        public List<long> ListeFinaleTacheSelectionnee { get; set; }

        public claAppGroupeHistorique Groupe_Precedent => _oGroupePrecedent;

        public claAppGroupeHistorique Groupe_Suivant => _oGroupeSuivant;

        /// <summary>Number of the previous group, read from XML before the groups are linked.</summary>
        public int Numero_Groupe_Precedent { get; private set; }

        public int Numero_Groupe_Suivant { get; private set; }
        #endregion

        #region Liens
        public void Lie_Groupe_Precedent(ref claAppGroupeHistorique p_oGroupe)
        {
            _oGroupePrecedent = p_oGroupe;
            // 0 stands for no neighbour, both here and in the XML.
            Numero_Groupe_Precedent = p_oGroupe == null ? 0 : p_oGroupe.Numero;
            // The reference check ends the mutual call: Lie_Groupe_Suivant on the previous group
            // finds this group already linked back to it and does not call here again. this cannot
            // be passed by ref, hence the local copy.
            if (p_oGroupe != null && !ReferenceEquals(p_oGroupe._oGroupeSuivant, this))
            {
                claAppGroupeHistorique oMoi = this;
                p_oGroupe.Lie_Groupe_Suivant(ref oMoi);
            }
        }

        /// <summary>
        /// Attaches the group after this one; the groups that followed are erased (a new step
        /// after an undo drops the steps that could have been redone).
        /// </summary>
        public void Lie_Groupe_Suivant(ref claAppGroupeHistorique p_oGroupe)
        {
            // Example: with groups 1, 2 and 3 linked, linking a new group 4 after 1 erases 2 and,
            // through its Efface, 3. Linking again the group already there erases nothing.
            if (_oGroupeSuivant != null && !ReferenceEquals(_oGroupeSuivant, p_oGroupe))
                _oGroupeSuivant.Efface();
            _oGroupeSuivant = p_oGroupe;
            Numero_Groupe_Suivant = p_oGroupe == null ? 0 : p_oGroupe.Numero;
            // Same reference check as in Lie_Groupe_Precedent, seen from the other side.
            if (p_oGroupe != null && !ReferenceEquals(p_oGroupe._oGroupePrecedent, this))
            {
                claAppGroupeHistorique oMoi = this;
                p_oGroupe.Lie_Groupe_Precedent(ref oMoi);
            }
        }
        #endregion

        #region Modifications
        /// <summary>
        /// Adds a modification. A row already in the group keeps its first initial state; its
        /// deletion cancels an addition made in the same group.
        /// </summary>
        public void Ajoute_Modification(ref claAppHistorique p_oModification)
        {
            claAppHistorique oNouvelle = p_oModification;
            // The first modification whose CompareTo with the new one returns 1 is taken as its
            // match; any other result counts as no match.
            claAppHistorique oExistante = _lstModifications.FirstOrDefault(m => m.CompareTo(oNouvelle) == 1);
            if (oExistante == null)
            {
                _lstModifications.Add(p_oModification);
                return;
            }
            // In every matched case the new object is disposed at the end and not kept, while the
            // existing one keeps the initial state it recorded.
            if (oNouvelle.TypeAction == eTypeActionModification.Suppression)
            {
                // Example: a row added and then deleted within the same group leaves no
                // modification for that row in the group.
                if (oExistante.TypeAction == eTypeActionModification.Ajout)
                {
                    _lstModifications.Remove(oExistante);
                    oExistante.Dispose();
                }
                else
                {
                    // Any other earlier action is turned into a deletion through Change_Action.
                    oExistante.Change_Action(eTypeActionModification.Suppression);
                }
            }
            p_oModification.Dispose();
        }

        public bool EstVide()
        {
            // A scheduling group holding only its task snapshot is not empty, even without any
            // modification.
            return _lstModifications.Count == 0 && _dtTachesInitiales == null;
        }

        /// <summary>Keeps the planning-assist mode in force before the group.</summary>
        public void Sauvergarde_Etat_Action_Initiale(ClaAppPlanning p_Planning)
        {
            claSysRegistre oRegistre = p_Planning.SysRegistre;
            // The checks run in this order, so with assist on and both alignment flags set, left
            // alignment wins.
            if (!oRegistre.Mode_Aide_Planification)
                Action_Initiale = eTypeActionGroupeHistorique.Sans_Aide_Planification;
            else if (oRegistre.Mode_Calage_Gauche)
                Action_Initiale = eTypeActionGroupeHistorique.Aide_Planification_Calage_Gauche;
            else if (oRegistre.Mode_Calage_Droite)
                Action_Initiale = eTypeActionGroupeHistorique.Aide_Planification_Calage_Droite;
            else
                Action_Initiale = eTypeActionGroupeHistorique.Aide_Plannification_Sans_Calage;
        }

        /// <summary>Keeps the task table as it is before a scheduling run.</summary>
        public void Sauvegarde_Etat_Dataset_Initial(ClaAppPlanning p_Planning)
        {
            // DataTable.Copy copies structure and data, so later edits of TACHE leave the snapshot
            // unchanged.
            _dtTachesInitiales = p_Planning.dsTache.TACHE.Copy();
        }

        /// <summary>Records the final state of every modification (and of the task table): the group is applied.</summary>
        public void Valider(ClaAppPlanning p_Planning)
        {
            foreach (claAppHistorique oModification in _lstModifications)
                oModification.Valider();
            // The final snapshot is taken only when an initial one exists, so a group has either
            // both tables or neither.
            if (_dtTachesInitiales != null)
                _dtTachesFinales = p_Planning.dsTache.TACHE.Copy();
            Position_Initiale = false;
        }

        /// <summary>Undoes the modifications, last first: the group is undone.</summary>
        public bool Defaire(claBag p_oBag, ClaAppPlanning p_Planning)
        {
            // Last first, so each modification is undone on the state it left behind.
            for (int i = _lstModifications.Count - 1; i >= 0; i--)
                _lstModifications[i].Defaire(p_Planning);
            // The snapshot is written back after the modifications, so its values win over theirs
            // for the tasks it holds.
            f_Restaure_Taches(_dtTachesInitiales, p_Planning);
            Position_Initiale = true;
            return true;
        }

        /// <summary>Redoes the modifications in order: the group is applied.</summary>
        public bool Refaire(claBag p_oBag, ClaAppPlanning p_Planning)
        {
            // In order of addition, the reverse of Defaire.
            foreach (claAppHistorique oModification in _lstModifications)
                oModification.Refaire(p_Planning);
            // As in Defaire, the task snapshot is applied last.
            f_Restaure_Taches(_dtTachesFinales, p_Planning);
            Position_Initiale = false;
            return true;
        }

        /// <summary>Writes back the kept values of the tasks still in the table.</summary>
        private static void f_Restaure_Taches(DataTable p_dtTaches, ClaAppPlanning p_Planning)
        {
            if (p_dtTaches == null)
                return;
            foreach (DataRow rowSauvee in p_dtTaches.Rows)
            {
                // Deleted rows in the snapshot have no current values to read, so they are
                // skipped.
                if (rowSauvee.RowState == DataRowState.Deleted)
                    continue;
                // Tasks missing from the table, or deleted since, are left as they are: restoring
                // never adds or revives a row.
                dsTache1.TACHERow row = p_Planning.dsTache.TACHE.FindByID_TACHE((long)rowSauvee["ID_TACHE"]);
                // Assigning ItemArray overwrites every column, which needs the live table to have
                // the same columns as the snapshot.
                if (row != null && row.RowState != DataRowState.Deleted)
                    row.ItemArray = rowSauvee.ItemArray;
            }
        }

        /// <summary>Erases this group and the groups after it.</summary>
        public void Efface()
        {
            // The next link is cleared before recursing, so the successor's Efface does not reach
            // back into this group; groups are cleaned from the end of the list back to this one.
            claAppGroupeHistorique oSuivant = _oGroupeSuivant;
            _oGroupeSuivant = null;
            oSuivant?.Efface();
            // The previous group is unlinked only while it still points here.
            if (_oGroupePrecedent != null && ReferenceEquals(_oGroupePrecedent._oGroupeSuivant, this))
            {
                _oGroupePrecedent._oGroupeSuivant = null;
                _oGroupePrecedent.Numero_Groupe_Suivant = 0;
            }
            _oGroupePrecedent = null;
            // Modifications are disposed and both snapshots dropped, so an erased group keeps
            // nothing to undo or redo.
            foreach (claAppHistorique oModification in _lstModifications)
                oModification.Dispose();
            _lstModifications.Clear();
            _dtTachesInitiales = null;
            _dtTachesFinales = null;
        }
        #endregion

        #region XML
        public string To_XML()
        {
            StringBuilder sb = new StringBuilder();
            sb.Append("<claAppGroupeHistorique>");
            sb.Append("<Numero>").Append(Numero).Append("</Numero>");
            // Base64 of the UTF-16 bytes stops any character of the designation, such as < or >,
            // from breaking the tag search in f_Valeur.
            sb.Append("<Designation>").Append(Convert.ToBase64String(Encoding.Unicode.GetBytes(Designation))).Append("</Designation>");
            // Enums are written by name and booleans as True or False, the forms that Enum.Parse
            // and bool.Parse read back.
            sb.Append("<TypeGroupe>").Append(Type_Groupe).Append("</TypeGroupe>");
            sb.Append("<ActionInitiale>").Append(Action_Initiale).Append("</ActionInitiale>");
            sb.Append("<ActionFinale>").Append(Action_Finale).Append("</ActionFinale>");
            sb.Append("<PositionInitiale>").Append(Position_Initiale).Append("</PositionInitiale>");
            // Neighbours are stored by number, with 0 for none; From_XML reads them back without
            // linking any group.
            sb.Append("<Precedent>").Append(_oGroupePrecedent == null ? 0 : _oGroupePrecedent.Numero).Append("</Precedent>");
            sb.Append("<Suivant>").Append(_oGroupeSuivant == null ? 0 : _oGroupeSuivant.Numero).Append("</Suivant>");
            // Ticks keep the exact value but not DateTimeKind: once read back, the dates are of
            // kind Unspecified.
            sb.Append("<DateDebutGauche>").Append(DateDebutGauche.Ticks).Append("</DateDebutGauche>");
            sb.Append("<DateFinGauche>").Append(DateFinGauche.Ticks).Append("</DateFinGauche>");
            // Example: tasks 12 and 7 are written as 12;7, and an empty or null list gives an
            // empty element.
            sb.Append("<SelectionInitiale>").Append(string.Join(";", ListeInitialeTacheSelectionnee ?? new List<long>())).Append("</SelectionInitiale>");
            sb.Append("<SelectionFinale>").Append(string.Join(";", ListeFinaleTacheSelectionnee ?? new List<long>())).Append("</SelectionFinale>");
            // The group's own elements come before the modifications, so f_Valeur, which takes the
            // first match of a tag, finds them first.
            sb.Append("<Modifications>");
            foreach (claAppHistorique oModification in _lstModifications)
                sb.Append(oModification.To_XML());
            sb.Append("</Modifications>");
            sb.Append("</claAppGroupeHistorique>");
            return sb.ToString();
        }

        private static string f_Valeur(string p_strXml, string p_strBalise)
        {
            // Lazy match of the first occurrence. Without RegexOptions.Singleline the dot stops at
            // a line break, so a value spread over lines is not found and string.Empty is
            // returned.
            Match m = Regex.Match(p_strXml, "<" + p_strBalise + ">(.*?)</" + p_strBalise + ">");
            return m.Success ? m.Groups[1].Value : string.Empty;
        }

        private static List<long> f_Liste(string p_strValeur)
        {
            // Empty entries are dropped, so an empty element gives an empty list; a non-numeric
            // entry makes long.Parse throw.
            return p_strValeur.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Select(long.Parse).ToList();
        }

        /// <summary>Reads a group written by To_XML (with or without its enclosing element).</summary>
        public bool From_XML(string p_strXml)
        {
            // A missing or malformed element makes the Parse calls throw rather than return false;
            // when the method returns, it returns true.
            Numero = int.Parse(f_Valeur(p_strXml, "Numero"));
            Designation = Encoding.Unicode.GetString(Convert.FromBase64String(f_Valeur(p_strXml, "Designation")));
            Type_Groupe = (eTypeGroupeHistorique)Enum.Parse(typeof(eTypeGroupeHistorique), f_Valeur(p_strXml, "TypeGroupe"));
            Action_Initiale = (eTypeActionGroupeHistorique)Enum.Parse(typeof(eTypeActionGroupeHistorique), f_Valeur(p_strXml, "ActionInitiale"));
            Action_Finale = (eTypeActionGroupeHistorique)Enum.Parse(typeof(eTypeActionGroupeHistorique), f_Valeur(p_strXml, "ActionFinale"));
            Position_Initiale = bool.Parse(f_Valeur(p_strXml, "PositionInitiale"));
            Numero_Groupe_Precedent = int.Parse(f_Valeur(p_strXml, "Precedent"));
            Numero_Groupe_Suivant = int.Parse(f_Valeur(p_strXml, "Suivant"));
            DateDebutGauche = new DateTime(long.Parse(f_Valeur(p_strXml, "DateDebutGauche")));
            DateFinGauche = new DateTime(long.Parse(f_Valeur(p_strXml, "DateFinGauche")));
            ListeInitialeTacheSelectionnee = f_Liste(f_Valeur(p_strXml, "SelectionInitiale"));
            ListeFinaleTacheSelectionnee = f_Liste(f_Valeur(p_strXml, "SelectionFinale"));
            // Modifications already in the group are replaced by those of the text.
            _lstModifications.Clear();
            // Each modification is read from its own element and kept only when its From_XML
            // returns true.
            foreach (Match m in Regex.Matches(f_Valeur(p_strXml, "Modifications"), "<claAppHistorique>.+?</claAppHistorique>"))
            {
                claAppHistorique oModification = new claAppHistorique();
                if (oModification.From_XML(m.Value))
                    _lstModifications.Add(oModification);
            }
            return true;
        }
        #endregion
    }
}
