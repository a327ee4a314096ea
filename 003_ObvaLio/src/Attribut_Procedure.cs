/*
 * Defines an attribute that records, for the member it decorates, a property name, a source value,
 * a negation flag, an index and a variable number. Each value is fixed by the constructor and
 * exposed through read-only properties.
 */
using System;

namespace ObvaLio
{
    public class Attribut_Procedure : Attribute
    {
        private string _strPropriete;

        public string Propriete=> _strPropriete;

        private eObjetSource _eObjetSource;

        public eObjetSource ObjetSource=> _eObjetSource;

        private bool _blnNegationSortie;

        public bool Negation=> _blnNegationSortie;

        private int _intIndice;

        public int Indice=> _intIndice;

        private int _intVariable;

        public int Variable=> _intVariable;

        /// <summary>
        /// The index and variable default to -1 when they are omitted.
        /// </summary>
        public Attribut_Procedure(string p_strNomPropriete, eObjetSource p_eObjetSource, bool p_blnNegation = false, int p_IndiceGlobal = -1, int p_intVariable = -1)
        {
            _strPropriete = p_strNomPropriete;
            _eObjetSource = p_eObjetSource;
            _blnNegationSortie = p_blnNegation;
            _intIndice = p_IndiceGlobal;
            _intVariable = p_intVariable;
        }
    }
}
