using System;
using System.IO;
using System.Text;

namespace AppConnect.Generique
    {
    /// <summary>
    /// Methodes static pour une utilisation possible du mot clé "like®(style MS SQL) pour les comparaisons de chaines de caracteres"
    /// </summary>
    public static class SqlLikeStringUtilities
        {
        /// <summary>
        /// methode de comparaison
        /// </summary>
        public static bool SqlLike(string pattern, string str)
            {
            bool Isok = true; //on defini si oui ou non on est dans le cadre de notre rechrche
            bool pourcentTolerance = false;
            bool interogationTolerance = false;
            bool hitsCaseYes = false;
            bool hitsCaseNo = false;
            bool hitsCaseExcept = false;
            bool patternEnded  = false;
            int positionPourcent = -1;
            int countPattern = 0;
            System.Collections.Generic.List<Char> hits = new System.Collections.Generic.List<Char>();
            Char patternNext = '\0';

            for (int positionMot = 0; positionMot < str.Length; positionMot++)
                {
                Char ch = str[positionMot];
                patternEnded = countPattern >= pattern.Length;
                if(!  patternEnded )
                {
                   patternNext = pattern[countPattern];   
                if (pourcentTolerance == false && (patternNext == '%'))
                    {
                        // c'est ici que la recherche est en %toto% , %toto , toto%, si on trouve un % on close la recherche
                        positionPourcent = countPattern; 
                        pourcentTolerance = true;

                        while (countPattern< pattern.Length)
                            {
                            if (pattern[countPattern] == '%')
                                  countPattern++;
                            else
                                {
                                    patternNext = pattern[countPattern];
                                    break;
                                }

                            }
                        if (countPattern >= pattern.Length)//il n'y a que des pourcent
                            {
                            patternNext = '\0';
                            }
                    }
                    else if (patternNext == '_')  
                    {
                        // un pattern inconnu un caractère est false car il est remplit avec ce caractère
                            interogationTolerance = true;
                            countPattern = countPattern + 1;
                    
                    }
                    else if (patternNext == '[')
                    {
                                // recherche de caractère parmis les []
                                if (pattern[++countPattern] == '^')
                                    {// qui ne commence pas
                                       hitsCaseNo = true;
                                        countPattern = countPattern + 1;
                                    }
                                else
                                    {// qui commence
                                    hitsCaseYes = true;
                                    }

                                hits.Clear();
                                if (pattern[countPattern + 1] == '-' && pattern[countPattern + 3] == ']')
                                    {
                                        Char startChar = Char.ToUpper(pattern[countPattern]);
                                        countPattern = countPattern + 2;
                                        Char endChar = Char.ToUpper(pattern[countPattern]);
                                        if (startChar <= endChar)
                                        {
                                            for (Char c = startChar; c <= endChar; c++)
                                            {
                                                    hits.Add(c);
                                            }
                                        }
                                        countPattern = countPattern + 1;
                                }

                                while (countPattern < pattern.Length && pattern[countPattern] != ']')
                                    {
                                    // caractère multiple l'utilisateur nous a donné plusieurs caractères possibles
                                    hits.Add(Char.ToUpper(pattern[countPattern]));
                                    countPattern = countPattern + 1;
                                    }

                                countPattern = countPattern + 1;
                    }
                }
                    


                if (pourcentTolerance == true)
                    {

                        if (Char.ToUpper(ch) == Char.ToUpper(patternNext))
                        {
                                pourcentTolerance = false;
                                countPattern = countPattern + 1;
                        }

                    }
                    else if (interogationTolerance == true)
                    {
                        interogationTolerance = false;
                    }
                    else if (hitsCaseYes | hitsCaseNo)
                    {
                        // trouver ou non un caractère
                        bool found = hits.Contains(Char.ToUpper(ch));
                        if ((hitsCaseNo && found) || (hitsCaseYes && !found))
                        {
                            if (positionPourcent >= 0)
                            {
                                //on recule à la position du last pourcent et on continue la recherche à partir de ce caractère
                               countPattern = positionPourcent;
                               positionMot--;
                            }
                            else 
                            {
                                Isok = false;
                                break;
                            }
                        }


                        hitsCaseYes = hitsCaseNo = false;
                    }
                    else if (!patternEnded && Char.ToUpper(ch) == Char.ToUpper(patternNext))
                    {
                        countPattern++;
                    }
                    else if (positionPourcent >= 0)
                    {
                       //on recule à la position du last pourcent et on continue la recherche à partir de ce caractère
                                countPattern = positionPourcent;
                                positionMot--;
                    }
                    else
                    {
                        Isok = false;
                        break;
                    }
                }

            patternEnded = countPattern >= pattern.Length;

            //si on arrive ici c'est qu'on a trouvé
            if (Isok && (! patternEnded  ))
                {
                bool tempbool = true;
                    //on a init un bool egal a true on regarde si on a trouvé les % dans le pattern on aura Isok true et une chaine %mot% trouve mot pour toute la chaine
                    for (int i = countPattern; i < pattern.Length; i++)
                    {
                        if (pattern[i] != '%')
                        {
                            tempbool = false;
                            break;
                        }
                    }
                    if (tempbool)
                    {
                        patternEnded = true;
                    }
                }

                // Isok nous dis qu=on a eu le match
            return Isok & (patternEnded);
        }
    }

    // Implémente notre propre Stringwriter avec l'encodage choisi
    class StringWriterAvecEncodage : StringWriter
        {
        private readonly Encoding m_Encoding;
        public StringWriterAvecEncodage(StringBuilder sb, Encoding encoding)
            : base(sb)
            {
            m_Encoding = encoding;
            }

        public override Encoding Encoding
            {
            get { return m_Encoding; }
            }
        }
    }
