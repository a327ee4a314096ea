/*
 * Models a production routing as an ordered list of phase elements and converts it into a task
 * list with links for claListeGamme. claGammeStructure wraps a private List and forwards every
 * IList member to it. It adds lookups by phase code and by the composite ERP id that each
 * claGammeElement builds from its routing id and phase code. Each element stores its outgoing
 * links as a list of destination ids plus a duration list read at the same index; Convert_ToGamme
 * and APredecesseur both walk those links.
 */
using System;
using System.Collections;
using System.Collections.Generic;

using System.Linq;

using Calrevo.Controls;

namespace WelvoMex.Classes
{
    [VSScriptClassAttr("Gamme")]

    [VSScriptAttr(eVSScriptElement.Class, OnlyIdChild = true)]

    [VSScriptAttr(eVSScriptElement.Class, DescendantOnly = true)]
    public class claGammeStructure : IList<claGammeElement>
    {
        /// <summary>
        /// Backing store for every IList member below, so List&lt;T&gt; rules apply: indexes are
        /// zero-based, duplicates are allowed and an out-of-range index throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        List<claGammeElement> _lstGamme = new List<claGammeElement>();

        #region IList<claGammeElement>
        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public claGammeElement this[int index]
        {
            get
            {
                return ((IList<claGammeElement>)_lstGamme)[index];
            }
            set
            {
                ((IList<claGammeElement>)_lstGamme)[index] = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public int Count
        {
            get { return ((IList<claGammeElement>)_lstGamme).Count; }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public bool IsReadOnly
        {
            get
            {
                // A List<T> seen through ICollection<T> reports false here, so callers may always
                // add and remove.
                return ((IList<claGammeElement>)_lstGamme).IsReadOnly;
            }
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public void Add(claGammeElement item)
        {
            ((IList<claGammeElement>)_lstGamme).Add(item);
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public void Clear()
        {
            ((IList<claGammeElement>)_lstGamme).Clear();
        }

        /// <summary>
        /// Matching goes through claGammeElement's IEquatable implementation, which compares
        /// references, so a separately built element with the same ids is not found.
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public bool Contains(claGammeElement item)
        {
            return ((IList<claGammeElement>)_lstGamme).Contains(item);
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public void CopyTo(claGammeElement[] array, int arrayIndex)
        {
            ((IList<claGammeElement>)_lstGamme).CopyTo(array, arrayIndex);
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public IEnumerator<claGammeElement> GetEnumerator()
        {
            return ((IList<claGammeElement>)_lstGamme).GetEnumerator();
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public int IndexOf(claGammeElement item)
        {
            return ((IList<claGammeElement>)_lstGamme).IndexOf(item);
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public void Insert(int index, claGammeElement item)
        {
            ((IList<claGammeElement>)_lstGamme).Insert(index, item);
        }

        /// <summary>
        /// Only the first occurrence of that exact instance is removed.
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public bool Remove(claGammeElement item)
        {
            return ((IList<claGammeElement>)_lstGamme).Remove(item);
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = false)]
        public void RemoveAt(int index)
        {
            ((IList<claGammeElement>)_lstGamme).RemoveAt(index);
        }

        /// <summary>
        /// Returns the same list enumerator as the generic version, so changing the structure
        /// during enumeration throws InvalidOperationException.
        /// </summary>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return ((IList<claGammeElement>)_lstGamme).GetEnumerator();
        }
        #endregion

        [VSScriptAttr(eVSScriptElement.Method, idChild = true)]
        [VSScriptParamAttr(1, "Code de la phase recherché")]
        [VSScriptParamClassAttr(1, "string")]
        public bool Phase_Existe(string p_strCodePhase)
        {
            // Linear scan with ordinal, case-sensitive string equality; a null argument matches
            // elements whose Code_Phase is null.
            foreach (claGammeElement item in this._lstGamme)
            {
                if (item.Code_Phase == p_strCodePhase)
                    return true;
            }
            return false;
        }

        [VSScriptAttr(eVSScriptElement.Method, idChild = true)]
        [VSScriptParamAttr(1, "Code de la phase recherché")]
        [VSScriptParamClassAttr(1, "string")]
        public bool Phase_ExisteEtActive(string p_strCodePhase)
        {
            // The first element carrying the code decides the answer: if it is inactive the method
            // returns false even when a later element with the same code is active.
            foreach (claGammeElement item in this._lstGamme)
            {
                if (item.Code_Phase == p_strCodePhase)
                    if (item.Active)
                        return true;
                    else
                        return false;
            }
            return false;
        }

        /// <summary>
        /// Produces a claListeGamme coded p_strCodeGamme with one task per element, identified by
        /// its ID_ERP, and one link per entry in each element's Destinations.
        /// </summary>
        public claListeGamme Convert_ToGamme(string p_strCodeGamme)
        {
            claListeGamme ret = new claListeGamme();
            ret.CodeGamme = p_strCodeGamme;

            // All tasks are added in a first pass, before any link, so each Lier call comes after
            // every element of the list is already in Taches, whatever the list order.
            foreach (claGammeElement Element in this._lstGamme)
            {
                ret.Taches.Add(Element.ID_ERP);
            }

            foreach (claGammeElement Element in this._lstGamme)
            {
                // Destinations and Durees are read by the same index, so Durees must hold at least
                // as many entries as Destinations or ArgumentOutOfRangeException is thrown; extra
                // durations are ignored. Example: destinations [A, B] with durations [5, 0] give
                // links (this→A, 5) and (this→B, 0).
                for (int i = 0; i < Element.Destinations.Count; i++)
                {
                    ret.Lier(Element.ID_ERP, Element.Destinations[i], Element.Durees[i]);
                }
            }

            return ret;
        }

        /// <summary>
        /// Reverse lookup from an ERP id to a phase code: returns the Code_Phase of the first
        /// element whose ID_ERP matches, or string.Empty when none does.
        /// </summary>
        public string getPhase(string p_strIDERP)
        {
            string ret = string.Empty;
            foreach (claGammeElement item in this._lstGamme)
            {
                if (item.ID_ERP == p_strIDERP)
                {
                    ret = item.Code_Phase;
                    break;
                }
            }
            return ret;
        }

        /// <summary>
        /// True when some other element lists p_Element's ID_ERP among its Destinations, meaning
        /// the element has an incoming link. The element itself is skipped by reference, so a link
        /// to itself does not count; an empty structure gives false.
        /// </summary>
        public bool APredecesseur(claGammeElement p_Element)
        {
            foreach (claGammeElement item in this._lstGamme)
            {
                if (item != p_Element)
                    if (item.Destinations.Contains(p_Element.ID_ERP))
                        return true;
            }
            return false;
        }
    }

    /// <summary>
    /// One phase of a routing, holding its quantity figures, resource, active flag and its outgoing
    /// links to other phases by ERP id.
    /// </summary>
    [VSScriptClassAttr("GammeElement")]

    [VSScriptAttr(eVSScriptElement.Class, OnlyIdChild = true)]

    [VSScriptAttr(eVSScriptElement.Class, DescendantOnly = true)]
    public class claGammeElement : IEquatable<claGammeElement>
    {
        string _strIdGamme;
        string _strCodePhase;
        int _intNumPhase;
        decimal _decGV;
        decimal _decGF;
        string _strCodeRessource;
        string _strOperation;
        int _intQuantite;
        decimal _decNbPoses;

        /// <summary>
        /// Outgoing links: _lstPhasesDestination holds target ERP ids and _lstDureesLiens the
        /// duration at the same index, as Convert_ToGamme reads them. The public setters replace a
        /// list wholesale, so both must be kept the same length.
        /// </summary>
        List<int> _lstDureesLiens;
        List<string> _lstPhasesDestination;
        List<bool> _lstPhasesDestinationSuivie;
        /// <summary>
        /// Has a getter only; the dictionary is created by the parameterless constructor and
        /// changed in place by callers.
        /// </summary>
        Dictionary<string, string> _ListOptions_MAJ;
        bool _blnActive;

        #region Acceseurs publics
        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public string ID_Gamme
        {
            get
            {
                return this._strIdGamme;
            }
            set
            {
                this._strIdGamme = value;
            }
        }

        /// <summary>
        /// Built on each read and not stored: ID_Gamme "G1" with Code_Phase "10" gives "G1_10".
        /// Changing either part changes the id, so destination lists that hold the old id no longer
        /// match it.
        /// </summary>
        public string ID_ERP
        {
            get
            {
                return this._strIdGamme + "_" + this._strCodePhase;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public string Code_Phase
        {
            get
            {
                return this._strCodePhase;
            }
            set
            {
                this._strCodePhase = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public int Num_Phase
        {
            get
            {
                return this._intNumPhase;
            }
            set
            {
                this._intNumPhase = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public decimal GV
        {
            get
            {
                return this._decGV;
            }
            set
            {
                this._decGV = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public decimal GF
        {
            get
            {
                return this._decGF;
            }
            set
            {
                this._decGF = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public string Ressource
        {
            get
            {
                return this._strCodeRessource;
            }
            set
            {
                this._strCodeRessource = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public int Quantite
        {
            get
            {
                return this._intQuantite;
            }
            set
            {
                this._intQuantite = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public decimal NbPoses
        {
            get
            {
                return this._decNbPoses;
            }
            set
            {
                this._decNbPoses = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public List<int> Durees
        {
            get
            {
                return this._lstDureesLiens;
            }
            set
            {
                this._lstDureesLiens = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public List<string> Destinations
        {
            get
            {
                return this._lstPhasesDestination;
            }
            set
            {
                this._lstPhasesDestination = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public List<bool> Suivie
        {
            get
            {
                return this._lstPhasesDestinationSuivie;
            }
            set
            {
                this._lstPhasesDestinationSuivie = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public string Operation
        {
            get
            {
                return _strOperation;
            }
            set
            {
                _strOperation = value;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public Dictionary<string, string> ListOptions_MAJ
        {
            get
            {
                return this._ListOptions_MAJ;
            }
        }

        [VSScriptAttr(eVSScriptElement.Property, idChild = true)]
        public bool Active
        {
            get
            {
                return this._blnActive;
            }
            set
            {
                this._blnActive = value;
            }
        }
        #endregion

        /// <summary>
        /// Every field gets a non-null default except the phase code, which stays null; ID_ERP of
        /// such an instance is ID_Gamme followed by "_". New elements start active.
        /// </summary>
        public claGammeElement()
        {
            this._strIdGamme = string.Empty;
            this._intNumPhase = 0;
            this._decGV = decimal.Zero;
            this._decGF = decimal.Zero;
            this._strCodeRessource = string.Empty;
            this._strOperation = string.Empty;
            this._intQuantite = 0;
            this._decNbPoses = decimal.Zero;
            this._lstDureesLiens = new List<int>();
            this._lstPhasesDestination = new List<string>();
            this._lstPhasesDestinationSuivie = new List<bool>();
            this._ListOptions_MAJ = new Dictionary<string, string>();

            this._blnActive = true;
        }

        /// <summary>
        /// Uses an empty phase code, zero GV and GF and a pose count of 1.
        /// </summary>
        public claGammeElement(string p_strID, int p_intNumPhase, string p_strRessource, int p_intQte)
            : this(p_strID, string.Empty, p_intNumPhase, p_strRessource, p_intQte, decimal.Zero, decimal.Zero, 1)
        {
        }

        /// <param name="p_strID">ERP GammeID</param>
        /// <param name="p_strCodePhase">Code Phase</param>
        /// <param name="p_intNumPhase">Position</param>
        /// <param name="p_strRessource">Ressource</param>
        /// <param name="p_intQte">Quantité nécessaire</param>
        public claGammeElement(string p_strID, string p_strCodePhase, int p_intNumPhase, string p_strRessource, int p_intQte)
            : this(p_strID, p_strCodePhase, p_intNumPhase, p_strRessource, p_intQte, decimal.Zero, decimal.Zero, 1)
        {
        }

        /// <summary>
        /// Runs the parameterless constructor first so the link lists and options dictionary exist,
        /// then overwrites the scalar fields. The integer pose count is widened to decimal.
        /// </summary>
        public claGammeElement(string p_strID, string p_strCodePhase, int p_intNumPhase, string p_strRessource, int p_intQte, decimal p_decGV, decimal p_decGF, int p_NbPoses)
            : this()
        {
            this._strIdGamme = p_strID;
            this._strCodePhase = p_strCodePhase;
            this._intNumPhase = p_intNumPhase;
            this._strCodeRessource = p_strRessource;
            this._intQuantite = p_intQte;
            this._decGV = p_decGV;
            this._decGF = p_decGF;
            this._decNbPoses = p_NbPoses;
        }


        /// <summary>
        /// The routing id appears twice because ID_ERP already starts with it, e.g.
        /// "G1&gt;&gt;G1_10".
        /// </summary>
        public override string ToString()
        {
            return this._strIdGamme + ">>" + this.ID_ERP;
        }

        /// <summary>
        /// Works back from this phase's quantity to the quantity the previous phase must supply. It
        /// divides by the pose count rounding up, then raises the result by the GV percentage and
        /// adds GF; -1 in GV or GF skips that term.
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Method, idChild = true)]
        [VSScriptParamAttr(1, "Quantité nécessaire pour la tâche précédente")]
        [VSScriptParamClassAttr(1, "string")]
        public int getQuantite_Precedente()
        {
            int Qte = this._intQuantite;

            // A pose count of zero or less skips the division and so avoids dividing by zero;
            // Quantite 10 with NbPoses 4 gives ceil(2.5) = 3.
            if (this._decNbPoses > (decimal)0)
                Qte = (int)(Math.Ceiling((decimal)Qte / this._decNbPoses));

            // For GV below 100 and not -1, the quantity is divided by (1 - GV/100), with GF added
            // before rounding up: 3 with GV 10 and GF 2 gives ceil(3/0.9 + 2) = ceil(5.33) = 6. GV
            // of exactly 100 would divide by zero, so 100 and above, like -1, take the else
            // branch. There only GF is added, truncated to an integer: 3 with GF 2.7 gives 5.
            if ((this._decGV < 100) && (this._decGV != -1))
                if (this._decGF != -1)
                    Qte = (int)(Math.Ceiling(((decimal)Qte / (1 - (this._decGV / 100)) + this._decGF)));
                else
                    Qte = (int)(Math.Ceiling((decimal)Qte / (1 - (this._decGV / 100))));
            else
                if (this._decGF != -1)
                Qte += (int)_decGF;

            return Qte;
        }

        #region IEquatable<claGammeElement> Membres

        /// <summary>
        /// Identity, not data: List&lt;T&gt; calls this through EqualityComparer&lt;T&gt;.Default,
        /// so an element copied field by field is a different element for Contains, IndexOf and
        /// Remove in claGammeStructure.
        /// </summary>
        bool IEquatable<claGammeElement>.Equals(claGammeElement other)
        {
            return object.ReferenceEquals(this, other);
        }

        #endregion
    }
}
