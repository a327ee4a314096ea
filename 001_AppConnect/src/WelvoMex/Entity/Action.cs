/*
 * Maps one recorded action row, keyed by ID_Action, to the database through data-annotation
 * attributes. The row holds an element's before and after state and its modification text within
 * an environment session, and three navigation properties link it to its session, element type and
 * action type. Unmapped read-only properties turn those links into display text. Codes and labels
 * come from the type entities, and fixed type IDs are swapped for localized resource text fetched
 * through claAppConnect.Instance(). Element names are resolved by looking the element up in the
 * environments held by that same instance. Most text properties fall back to an empty string or a
 * placeholder resource text when a link or lookup is missing.
 */
using AppConnect;
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace WelvoMex.Entity
{
    public class Action
    {
        [Key]
        public long ID_Action { get; set; }
        [DefaultValue(0)]
        public long ID_Session_Environnement { get; set; }
        [DefaultValue(0)]
        public Nullable<long> Num_Action { get; set; }
        [DefaultValue(0)]
        public Nullable<long> Num_Element { get; set; }
        [DefaultValue(0)]
        public long ID_Element { get; set; }
        [DefaultValue((string)null)]
        public DateTime Date_Action { get; set; }
        [StringLength(Int32.MaxValue)]
        public String Etat_Avant { get; set; }
        [StringLength(Int32.MaxValue)]
        public String Etat_Apres { get; set; }
        [StringLength(Int32.MaxValue)]
        public String Modifications { get; set; }

        /// <summary>
        /// Navigation properties are virtual so the entity framework can load them lazily. The
        /// display properties below read these links again on every call.
        /// </summary>
        public virtual Session_Environnement Session_Environnement { get; set; }
        public virtual Type_Element Type_Element { get; set; }
        public virtual Type_Action Type_Action { get; set; }

        /// <summary>
        /// NotMapped keeps these derived properties out of the table, so each value is recomputed
        /// on every read instead of being stored.
        /// </summary>
        [NotMapped]
        public String Cod_Action
        {
            get
            {
                // A missing action type yields an empty code instead of throwing.
                if (this.Type_Action == null)
                {
                    return String.Empty;
                }

                return this.Type_Action.COD_Type_Action;
            }
        }
        [NotMapped]
        public String Lib_Action
        {
            get
            {
                if (this.Type_Action == null)
                {
                    return String.Empty;
                }

                // Action type IDs 1 to 3 are replaced by localized resource text, and any other ID
                // falls through to the label stored on the type row.
                switch (this.Type_Action.ID_Type_Action)
                {
                    case 1:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00002", string.Empty);
                    case 2:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00101", string.Empty);
                    case 3:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00001", string.Empty);
                }

                return this.Type_Action.LIB_Type_Action;
            }
        }

        [NotMapped]
        public String Cod_Element
        {
            get
            {
                // A missing element type yields an empty code instead of throwing.
                if (this.Type_Element == null)
                {
                    return String.Empty;
                }

                return this.Type_Element.COD_Type_Element;
            }
        }
        [NotMapped]
        public String Lib_Element
        {
            get
            {
                if (this.Type_Element == null)
                {
                    return String.Empty;
                }

                // Element type IDs 1 to 5 get localized resource text, and any other ID uses
                // LIB_Type_Element from the type row.
                switch (this.Type_Element.ID_Type_Element)
                {
                    case 1:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00026", string.Empty);
                    case 2:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00004", string.Empty);
                    case 3:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00008", string.Empty);
                    case 4:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00034", string.Empty);
                    case 5:
                        return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00005", string.Empty);
                }

                return this.Type_Element.LIB_Type_Element;
            }
        }

        [NotMapped]
        public Boolean Contient_Modification
        {
            get
            {
                // True only when Modifications holds at least one non-whitespace character, so
                // null, empty and blank text all count as no modification.
                return !String.IsNullOrWhiteSpace(this.Modifications);
            }
        }

        [NotMapped]
        public String Libelle_Complet_Environnement
        {
            get
            {
                // The environment is looked up from the session's environment ID. With ID 3 and
                // label Prod, the result is "[3]Prod".
                AppConnect.Classes.claEnvironnement l_Environnement = claAppConnect.Instance().getEnvironnement(this.Session_Environnement.ID_Environnement);

                if (l_Environnement != null)
                {
                    return String.Format("[{0}]{1}", this.Session_Environnement.ID_Environnement, l_Environnement.Libelle);
                }

                // An environment that cannot be found gives an empty string.
                return String.Empty;
            }
        }

        [NotMapped]
        public String Libelle_Complet_Modification
        {
            get
            {
                // Joins the action label, a resource text, the element label, the bracketed
                // environment ID and the element name with single spaces. Because Lib_Element and
                // Nom_Element can be empty, the result can contain consecutive spaces.
                return String.Format("{0} {1} {2} [{3}] {4}", this.Lib_Action, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00264", string.Empty), this.Lib_Element, this.Session_Environnement.ID_Environnement.ToString(), this.Nom_Element);
            }
        }

        [NotMapped]
        public String Nom_Element
        {
            get
            {
                // Dispatches on the element type code, and an element without a type gets an empty
                // name.
                if (this.Type_Element != null)
                {
                    switch (this.Type_Element.COD_Type_Element)
                    {
                        // Calendar elements get no name here, because the break leads to the final
                        // empty string.
                        case ConstantsDatabase.COD_Calendrier:
                            break;
                        case ConstantsDatabase.COD_Configuration:
                            // A configuration is found by the session's environment plus
                            // ID_Element, and when none is found the placeholder text T-00990 is
                            // returned.
                            AppConnect.Classes.claConfiguration l_Configuration = claAppConnect.Instance().getConfiguration(this.Session_Environnement.ID_Environnement, this.ID_Element);

                            if (l_Configuration != null)
                            {
                                return l_Configuration.Libelle;
                            }

                            return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00990", string.Empty);
                        case ConstantsDatabase.COD_Environnement:
                            AppConnect.Classes.claEnvironnement l_Environnement;

                            // For an environment element, ID_Element is itself the environment
                            // key, cast to short to match the Items dictionary key.
                            if (claAppConnect.Instance().Environnements.Items.TryGetValue((short)this.ID_Element, out l_Environnement))
                            {
                                return l_Environnement.Libelle;
                            }

                            return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00990", string.Empty);
                        case ConstantsDatabase.COD_Source:
                            AppConnect.Classes.claEnvironnement l_Environnement_;

                            // Sources are held under the session's environment, so that
                            // environment is found first and the source is then fetched from it by
                            // ID_Element. A missing environment and a missing source both give the
                            // placeholder text.
                            if (claAppConnect.Instance().Environnements.Items.TryGetValue((short)this.Session_Environnement.ID_Environnement, out l_Environnement_))
                            {
                                AppConnect.Sources.claSource l_Source = l_Environnement_.Sources((short)this.ID_Element);

                                if(l_Source != null)
                                {
                                    return l_Source.Libelle;
                                }

                                return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00990", string.Empty);
                            }

                            return claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, "T-00990", string.Empty);
                        // Trace report elements return an empty name, as do codes that match no
                        // case.
                        case ConstantsDatabase.COD_Rapport_Trace:
                            return String.Empty;
                    }
                }

                return string.Empty;
            }
        }
    }
}
