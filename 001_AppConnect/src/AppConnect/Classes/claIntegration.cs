using AppConnect.Generique;
using WelvoMex.Entity;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Operations = AppConnect.Generique.Op;

namespace AppConnect.Classes
{
    public class claIntegration
    {
        private claAppConnect _oApplication;
        public claIntegration(claAppConnect p_oAppConnect)
        {
            _oApplication = p_oAppConnect;
        }

        /// <summary>
        /// Lance en tâche de fond l'intégration des fichiers de l'environnement.
        ///   - Récupère le répertoire de dépose de fichiers.
        ///   - Récupère la liste des traitements analysés mais non intégrés.
        ///   - Recherche les fichiers dans les sous-répertoires datés AAAA-MM-JJ_HH-MM.
        ///   - Stocke le résultat dans la table des traitements.
        ///       - Sauvegarde les traitements en erreur (ceux qui ont une date d'analyse mais pas de répertoire/fichier).
        /// </summary>
        /// <param name="p_oEnvironnement"></param>
        public async Task Launch_Integration(claEnvironnement p_oEnvironnement)
        {
            await Task.Run(() => Integre_Fichiers_Environnement(p_oEnvironnement));
        }

        /// <summary>
        /// Récupère la liste des jobs qui n'ont pas de liens de fichiers dans DirectPlanning.
        /// Recherche les liens de fichiers écrit par PlanningConnect
        /// </summary>
        public void Integre_Fichiers_Environnement(claEnvironnement p_oEnvironnement)
        {
            string w_strRepertoireDestination = string.Empty;
            string w_strRepertoireRecherche = string.Empty;

            List<Filter> w_Filtre = new List<Filter>();

            Filter _Filtre = new Filter();
            _Filtre.Operation = Operations.Equals;
            _Filtre.PropertyName = cc.oj("", 58359);
            _Filtre.Value = p_oEnvironnement.Numero;
            w_Filtre.Add(_Filtre);

            _Filtre = new Filter();
            _Filtre.Operation = Operations.NotEquals;
            _Filtre.PropertyName = cc.oj("", 59890);
            _Filtre.Value = "";
            w_Filtre.Add(_Filtre);
            _Filtre = new Filter();
            _Filtre.Operation = Operations.NotEquals;
            _Filtre.PropertyName = cc.oj("", 59890);
            _Filtre.Value = null;
            w_Filtre.Add(_Filtre);
            _Filtre = new Filter();
            _Filtre.Operation = Operations.Equals;
            _Filtre.PropertyName = cc.oj("", 58244);
            _Filtre.Value = null;
            w_Filtre.Add(_Filtre);

            _Filtre = new Filter();
            _Filtre.Operation = Operations.Equals;
            _Filtre.PropertyName = cc.oj("", 60717);
            _Filtre.Value = 0;
            w_Filtre.Add(_Filtre);

            w_strRepertoireDestination = p_oEnvironnement.PlanningLier.Repertoire_Destination;

            if (string.IsNullOrWhiteSpace(w_strRepertoireDestination))
            {
                return;
            }

            w_strRepertoireRecherche = Path.Combine(p_oEnvironnement.PlanningLier.Repertoire_Destination, cc.oj("", 61143));

            if (!Directory.Exists(w_strRepertoireRecherche))
            {
                return;
            }

            var w_lstTraitements = _oApplication.Session_Management.getListeTraitements(w_Filtre);

            if (w_lstTraitements != null)
            {
                foreach (var w_objTraitement in w_lstTraitements)
                {
                    if (!string.IsNullOrWhiteSpace(w_objTraitement.Traitement_Fichier) &&
                        !File.Exists(Path.Combine(w_strRepertoireDestination, w_objTraitement.Traitement_Fichier)))

                    {
                        if (!f_Recherche_Fichier(w_strRepertoireRecherche, w_objTraitement))
                        {
                            w_objTraitement.Date_Integration = DateTime.Now;
                            w_objTraitement.Integration_Code_Erreur = 2;
                        }
                    }
                }
            }

            _oApplication.Session_Management.Sauvegarde(false);
        }

        /// <summary>
        /// Ouvre le répertoire de l'environnement pour la date d'intégration
        /// </summary>
        /// <param name="p_oEnvironnement"></param>
        /// <param name="p_DateIntegration"></param>
        /// <returns></returns>
        public bool Ouvre_Repertoire(claEnvironnement p_oEnvironnement, DateTime? p_DateIntegration)
        {
            string strRepertoire = string.Empty;

            strRepertoire = Path.Combine(p_oEnvironnement.PlanningLier.Repertoire_Destination, cc.oj("", 63209));
            strRepertoire = Path.Combine(strRepertoire, GetRepertoire_FromDate(p_DateIntegration));

            try
            {
                if (!Directory.Exists(strRepertoire))
                {
                    return false;
                }

                Process.Start(cc.oj("", 57763), strRepertoire);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Ouvre le fichier de journal d'intégration pour l'environnemnt et la date d'intégration
        /// </summary>
        /// <param name="p_oEnvironnement"></param>
        /// <param name="p_DateIntegration"></param>
        /// <returns></returns>
        public bool Ouvre_Fichier_Journal(claEnvironnement p_oEnvironnement, DateTime? p_DateIntegration)
        {
            string strRepertoire = string.Empty;

            strRepertoire = Path.Combine(p_oEnvironnement.PlanningLier.Repertoire_Destination, cc.oj("", 63567));
            strRepertoire = Path.Combine(strRepertoire, GetRepertoire_FromDate(p_DateIntegration));
            strRepertoire = Path.Combine(strRepertoire, cc.oj("", 60611) + GetRepertoire_FromDate(p_DateIntegration) + cc.oj("", 59793));

            try
            {
                if (!File.Exists(strRepertoire))
                {
                    return false;
                }

                Process.Start(cc.oj("", 61417), strRepertoire);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Ouvre le fichier d'intégration pour l'environnemnt, la date d'intégration, le nom du fichier
        /// et le suffixe d'erreur ou non selon p_blnErreur
        /// </summary>
        /// <param name="p_oEnvironnement"></param>
        /// <param name="p_DateIntegration"></param>
        /// <param name="p_strFichier"></param>
        /// <param name="p_blnErreur"></param>
        /// <returns></returns>
        public bool Ouvre_Fichier_Integration(claEnvironnement p_oEnvironnement, DateTime? p_DateIntegration, string p_strFichier, bool p_blnErreur)
        {
            string strRepertoire = string.Empty;

            strRepertoire = Path.Combine(p_oEnvironnement.PlanningLier.Repertoire_Destination, cc.oj("", 60560));
            strRepertoire = Path.Combine(strRepertoire, GetRepertoire_FromDate(p_DateIntegration));
            strRepertoire = Path.Combine(strRepertoire, p_strFichier);

            if (p_blnErreur)
            {
                strRepertoire += cc.oj("", 60580);
            }
            else
            {
                strRepertoire += cc.oj("", 57647);
            }

            try
            {
                if (!File.Exists(strRepertoire))
                {
                    return false;
                }

                Process.Start(strRepertoire);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        private bool f_Recherche_Fichier(string w_strRepertoireRecherche, Traitement p_Traitement)
        {
            bool w_blnRecherche = false;

            foreach (string w_strDirectory in Directory.GetDirectories(w_strRepertoireRecherche).Where(f =>
            {
                DateTime w_dtDate = GetDate_FromRepertoire(Path.GetFileName(f));
                return w_dtDate >= p_Traitement.Debut_Traitement;
            }).ToList())
            {
                foreach (string w_strFile in Directory.GetFiles(w_strDirectory))
                {
                    if (Path.GetFileName(w_strFile).StartsWith(p_Traitement.Traitement_Fichier))
                    {
                        p_Traitement.Date_Integration = GetDate_FromRepertoire(w_strDirectory);

                        string w_strExtension = Path.GetExtension(w_strFile);
                        if (w_strExtension == cc.oj("", 63472))
                        {
                            p_Traitement.Integration_Code_Erreur = 1;
                        }
                        else if (w_strExtension == cc.oj("", 58434))
                        {
                            p_Traitement.Integration_Code_Erreur = 0;
                        }
                        w_blnRecherche = true;
                        break;
                    }
                }
                if (w_blnRecherche)
                {
                    break;
                }
            }

            return w_blnRecherche;
        }

        /// <summary>
        /// Crée le nom du répertoire en fonction de la date d'intégration
        /// </summary>
        /// <param name="p_dteDate"></param>
        /// <returns></returns>
        public static string GetRepertoire_FromDate(DateTime? p_dteDate)
        {
            string strResultat = string.Empty;

            if (p_dteDate != null)
            {
                if (p_dteDate.HasValue)
                {
                    strResultat = p_dteDate.Value.Year.ToString() + cc.oj("", 58531) +
                                p_dteDate.Value.Month.ToString(cc.oj("", 58021)) + cc.oj("", 58531) +
                                p_dteDate.Value.Day.ToString(cc.oj("", 58021)) + cc.oj("", 58255) +
                                p_dteDate.Value.Hour.ToString(cc.oj("", 58021)) + cc.oj("", 58531) +
                                p_dteDate.Value.Minute.ToString(cc.oj("", 58021));
                }
            }
            return strResultat;
        }

        /// <summary>
        /// Convertit le nom du répertoire en date
        /// </summary>
        /// <param name="p_strNomDossier"></param>
        /// <returns></returns>
        public static DateTime GetDate_FromRepertoire(string p_strNomDossier)
        {
            // Expression régulière pour extraire l'année, le mois, le jour et l'heure
            Regex w_regex = new Regex(cc.oj("", 60719));
            DateTime w_dtDateTimeExtraction = DateTime.MinValue;
            Match w_Match;
            int w_intAnnee = 0;
            Int16 w_shoMois = 0;
            Int16 w_shoJour = 0;
            Int16 w_shoHeure = 0;
            Int16 w_shoMin = 0;

            try
            {
                w_Match = w_regex.Match(p_strNomDossier);

                if (w_Match.Success && w_Match.Groups.Count >= 5)
                {
                    // Extraire l'année, le mois, le jour et l'heure du groupe de correspondance
                    w_intAnnee = int.Parse(w_Match.Groups[cc.oj("", 63404)].Value);
                    w_shoMois = short.Parse(w_Match.Groups[cc.oj("", 63258)].Value);
                    w_shoJour = short.Parse(w_Match.Groups[cc.oj("", 60731)].Value);
                    w_shoHeure = short.Parse(w_Match.Groups[cc.oj("", 59804)].Value);
                    w_shoMin = short.Parse(w_Match.Groups[cc.oj("", 62906)].Value);

                    // Construire la date à partir des valeurs extraites
                    w_dtDateTimeExtraction = new DateTime(w_intAnnee, w_shoMois, w_shoJour, w_shoHeure, w_shoMin, 0, DateTimeKind.Utc);
                }
            }
            catch (Exception)
            {
                w_dtDateTimeExtraction = DateTime.MinValue;
            }
            return w_dtDateTimeExtraction;
        }
    }
}
