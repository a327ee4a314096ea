/*
 * Describes one dependency link between two tasks: source id, destination id, link type and
 * duration. Two links are equal when source, destination and type match. The duration is ignored,
 * so claLiens treats links that differ only in duration as the same link.
 */
using System;


namespace WelvoMex.Classes
{
    public class claLienElement : IEquatable<claLienElement>
    {
        #region Membres privés
        string _strIDsrc;
        string _strIDdest;
        eTypeLien _eTypeLien;
        int _intDuree;
        #endregion

        #region Accesseurs public
        public string ID_Source
        {
            get
            {
                return this._strIDsrc;
            }
            set
            {
                this._strIDsrc = value;
            }
        }

        public string ID_Destination
        {
            get
            {
                return this._strIDdest;
            }
            set
            {
                this._strIDdest = value;
            }
        }

        public eTypeLien Type_Lien
        {
            get
            {
                return this._eTypeLien;
            }
            set
            {
                this._eTypeLien = value;
            }
        }

        public int Duree
        {
            get
            {
                return this._intDuree;
            }
            set
            {
                this._intDuree = value;
            }
        }
        #endregion

        #region Constructeurs
        public claLienElement()
        {
            this._strIDsrc = string.Empty;
            this._strIDdest = string.Empty;
            this._eTypeLien = eTypeLien.FD;     // From Depart to Destination = Fin/Depart    Default settings in ms project
            this._intDuree = 0;
        }

        public claLienElement(string p_strIDsrc, string p_strIDdest) :
            this()
        {
            this._strIDsrc = p_strIDsrc;
            this._strIDdest = p_strIDdest;
        }

        /// <summary>
        /// Keeps the default FD link type set by the parameterless constructor.
        /// </summary>
        public claLienElement(string p_strIDsrc, string p_strIDdest, int p_intDuree) :
            this()
        {
            this._strIDsrc = p_strIDsrc;
            this._strIDdest = p_strIDdest;
            this._intDuree = p_intDuree;
        }

        public claLienElement(string p_strIDsrc, string p_strIDdest, eTypeLien p_eTypeLien, int p_intDuree)
            : this()
        {
            this._strIDsrc = p_strIDsrc;
            this._strIDdest = p_strIDdest;
            this._eTypeLien = p_eTypeLien;
            this._intDuree = p_intDuree;
        }
        #endregion

        #region IEquatable<claLienElement> Membres
        /// <summary>
        /// Compares with ordinal, case-sensitive string equality. A null other throws
        /// NullReferenceException because its properties are read first; f_FindIndex in claLiens
        /// checks for null before calling.
        /// </summary>
        bool IEquatable<claLienElement>.Equals(claLienElement other)
        {
            if (other.ID_Source != this.ID_Source) return false;
            if (other.ID_Destination != this.ID_Destination) return false;
            if (other.Type_Lien != this.Type_Lien) return false;

            return true;
        }
        #endregion
    }
}
