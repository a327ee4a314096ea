/*
 * Defines a custom attribute that records a source type, a source number, a zone name and a zone
 * number on whatever it decorates. It is nested in a static class, so it is written as
 * Attributs.Attribut_SourceCalcul. No AttributeUsage is applied, so it may sit on any target, only
 * once per target, and is inherited.
 */
using System;

namespace ObvaLio
{
    static class Attributs
    {
        #region Variables

        public class Attribut_SourceCalcul : Attribute
        {
            private eTypeElementSource _eTypeSource;
            private int _NumSource;
            private string _Nom_Zone;
            private int _Num_Zone_ZP;

            /// <summary>
            /// Sets Nom_Zone to string.Empty rather than null, so readers of the attribute can
            /// compare the name without a null check.
            /// </summary>
            public Attribut_SourceCalcul(eTypeElementSource p_eTypeSource, int p_NumSource, int p_Num_Zone_ZP)
            {
                _eTypeSource = p_eTypeSource;
                _NumSource = p_NumSource;
                _Nom_Zone = string.Empty;
                _Num_Zone_ZP = p_Num_Zone_ZP;
            }

            public Attribut_SourceCalcul(eTypeElementSource p_eTypeSource, int p_NumSource, string p_Nom_Zone, int p_Num_Zone_ZP)
            {
                _eTypeSource = p_eTypeSource;
                _NumSource = p_NumSource;
                _Nom_Zone = p_Nom_Zone;
                _Num_Zone_ZP = p_Num_Zone_ZP;
            }

            /// <summary>
            /// Public read-write properties let a usage also set these values as named arguments
            /// after the constructor arguments, e.g. NumSource = 3.
            /// </summary>
            public eTypeElementSource TypeSource
            {
                get
                {
                    return _eTypeSource;
                }
                set
                {
                    _eTypeSource = value;
                }
            }

            public int NumSource
            {
                get
                {
                    return _NumSource;
                }
                set
                {
                    _NumSource = value;
                }
            }

            public string Nom_Zone
            {
                get
                {
                    return _Nom_Zone;
                }
                set
                {
                    _Nom_Zone = value;
                }
            }

            public int Num_Zone_ZP
            {
                get
                {
                    return _Num_Zone_ZP;
                }
                set
                {
                    _Num_Zone_ZP = value;
                }
            }
        }
        #endregion
    }
}
