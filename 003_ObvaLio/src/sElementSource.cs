/*
 * Identifies a data source by type, source number, zone name, sub-zone number and data number, and
 * converts it to and from semicolon-separated text. ToString writes the five fields in a fixed
 * order, with the enum as its integer. Parse reads them back in that same order, so the two
 * round-trip. Equality, hashing and ordering all use the same four fields and ignore Num_Donnee.
 * Instances that differ only in data number therefore act as one key in dictionaries, hash sets or
 * sorted collections.
 */
using System;

namespace ObvaLio
{
    public class sElementSource : IComparable<sElementSource>, IEquatable<sElementSource>
    {
        public eTypeElementSource eTypeSource;
        public int NumSource;
        public String Nom_Zone;
        public int Num_Zone_ZP;
        public int Num_Donnee;

        //----------------------------------------
        public sElementSource()
        {
            // These defaults mark an unset element. Parse starts from them, so any field it cannot
            // read keeps its default.
            eTypeSource = eTypeElementSource.Inconnue;
            NumSource = -1;
            Nom_Zone = string.Empty;
            Num_Zone_ZP = 0;
            Num_Donnee = 0;
        }
        //----------------------------------------
        public override String ToString()
        {
            // A zone name containing ';' splits into more than five pieces, and Parse then returns
            // an all-default instance.
            return string.Join(";", (int)eTypeSource, NumSource, Nom_Zone, Num_Zone_ZP, Num_Donnee);
        }//ToString
        //----------------------------------------
        static public sElementSource Parse(String p_strSource)
        {
            sElementSource P = new sElementSource();
            String[] aTrame = p_strSource.Split(';');
            // Any other field count returns the defaults unchanged; for example, "1;2;Z" gives
            // NumSource -1.
            if (aTrame.Length == 5)
            {
                int buffer;
                // Each numeric field is parsed on its own, so "1;x;Z;3;4" sets everything except
                // NumSource, which stays -1. The cast accepts any integer, including values with
                // no named enum member.
                if (int.TryParse(aTrame[0], out buffer))
                {
                    P.eTypeSource = (eTypeElementSource)buffer;
                }

                if (int.TryParse(aTrame[1], out buffer))
                {
                    P.NumSource = buffer;
                }
                P.Nom_Zone = aTrame[2];

                if (int.TryParse(aTrame[3], out buffer))
                {
                    P.Num_Zone_ZP = buffer;
                }

                if (int.TryParse(aTrame[4], out buffer))
                {
                    P.Num_Donnee = buffer;
                }
            }
            return P;
        }//Parse
        //------------------------------------------------
        public int CompareTo(sElementSource other)
        {
            // Returns 0 only for the same type, zone, sub-zone and source number, and otherwise
            // orders by those fields. Num_Donnee is not compared.
            if ((object)other == null)
            {
                return 1;
            }
            int cmp = ((int)eTypeSource).CompareTo((int)other.eTypeSource);
            if (cmp != 0)
            {
                return cmp;
            }
            // Ordinal comparison with null read as empty matches Equals, so a null zone and ""
            // compare as equal.
            cmp = string.CompareOrdinal(Nom_Zone ?? "", other.Nom_Zone ?? "");
            if (cmp != 0)
            {
                return cmp;
            }
            cmp = Num_Zone_ZP.CompareTo(other.Num_Zone_ZP);
            if (cmp != 0)
            {
                return cmp;
            }
            return NumSource.CompareTo(other.NumSource);
        }
        //------------------------------------------------
        public bool Equals(sElementSource other)
        {
            if ((object)other == null) {
                return false;
            }
            if (other.eTypeSource != eTypeSource) {
                return false;
            }
            // Null and empty zones count as equal, which matches GetHashCode hashing null as "".
            if ((other.Nom_Zone ?? "") != (Nom_Zone ?? "")) {
                return false;
            }
            if (other.Num_Zone_ZP != Num_Zone_ZP) {
                return false;
            }
            if (other.NumSource != NumSource) {
                return false;
            }

            return true;
        }
        //------------------------------------------------
        public override bool Equals(object obj)
        {
            // A null argument, or an object of another type, becomes null through the as cast and
            // gives false.
            return Equals(obj as sElementSource);
        }
        //------------------------------------------------
        public override int GetHashCode()
        {
            // Unchecked lets the multiply-by-31 steps wrap on overflow instead of throwing in
            // checked builds.
            unchecked
            {
                int hash = (int)eTypeSource;
                hash = hash * 31 + (Nom_Zone ?? "").GetHashCode();
                hash = hash * 31 + Num_Zone_ZP;
                hash = hash * 31 + NumSource;
                return hash;
            }
        }
        //------------------------------------------------
        public static bool operator == (sElementSource P, sElementSource Q)
        {
            // Casting to object avoids calling this operator recursively.
            if ((object)P == null)
            {
                return (object)Q == null;
            }
            return P.Equals(Q);
        }
        //------------------------------------------------
        public static bool operator != (sElementSource P, sElementSource Q)
        {
            return !(P == Q);
        }
    }//sElementSource
}//ObvaLio
