/*
 * Validates imported entity and technical-element rows and applies them to the planning data. Each
 * row's fields sit at fixed positions in listObjets: the action string at 2, the code at 3 and the
 * label at 4, followed by zones, colour and links. For each row the matching configuration is
 * loaded read-only and the record is looked up by its code. An existing code without a "CM" action
 * is refused as a duplicate; otherwise the record is created or updated, its fields are set, it is
 * validated and on success passed to f_enregistreEntites or f_enregistreElements. Problems are
 * written to the journal and noted in the shared _listFichiersErreur, _erreurRencontre and the
 * per-number counters in _NbEntite and _NbTechnique.
 */
using CalreVo.Tools;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using CalreVo.Kernel;
using static System.Collections.Specialized.BitVector32;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Validates and applies one entity row. It returns false when the row cannot be used: an
        /// entity number of zero or below, a configuration that fails to load, an existing code
        /// without a "CM" action, a failed add, a missing linked entity, or any exception. Once the
        /// row reaches Valider it returns true even if validation fails; that failure is journalled
        /// and counted instead.
        /// </summary>
        private bool f_valider1Entites(strListElementImport w_entite)
        {
            string sMessage = string.Empty;
            claAppGestionEntite oManageEntity;
            // Labels of the entity configurations indexed by entity number, slots 0 to 10. They
            // are used only to name a missing linked entity in the link message further down.
            string[] oLabelConfigEntity = new string[11];
            bool isCreate, err1, err2;
            claAppGestionConfigEntite oManageConfigEntity;
            int indParametre;
            int indParametreOriginal = 0;

            // Both managers work on the shared _oBag and _oPlanning. The configuration manager is
            // set read-only and is only read from in this method.
            oManageConfigEntity = new claAppGestionConfigEntite(_oBag, _oPlanning);
            oManageConfigEntity.Lecture_Seule = true;
            oManageEntity = new claAppGestionEntite(_oBag, _oPlanning);
            int nb_Entite_Total = _listEntitesTypes.Count;

            try
            {
                // Every slot starts as an empty string, so a number with no configuration row
                // still yields text in the link message.
                for (int ind = 0; ind <= oLabelConfigEntity.GetUpperBound(0); ind++)
                    oLabelConfigEntity[ind] = string.Empty;
                foreach (dsConfigEntite0.CONFIG_ENTITERow oRow in _oPlanning.dsConfigEntite.CONFIG_ENTITE)
                {
                    // Deleted and detached rows are skipped, because reading the current column
                    // values of a deleted DataRow throws.
                    if (oRow.RowState != DataRowState.Deleted && oRow.RowState != DataRowState.Detached)
                    {
                        try
                        {
                            // A NUM_ENTITE outside 0..10 throws IndexOutOfRangeException. The
                            // catch keeps the loop going, so that row's label is simply not
                            // recorded.
                            oLabelConfigEntity[oRow.NUM_ENTITE] = oRow.LABEL_ENTITE;
                        }
                        catch
                        {
                            if (oRow.NUM_ENTITE >= 0 && oRow.NUM_ENTITE <= oLabelConfigEntity.GetUpperBound(0))
                                oLabelConfigEntity[oRow.NUM_ENTITE] = oLabelConfigEntity[oRow.NUM_ENTITE];
                        }
                    }
                }
                // Entity numbers start at 1, and the error counters below are indexed by
                // NumElement - 1. A number of zero or below is therefore refused before anything
                // is loaded.
                if (w_entite.NumElement <= 0)
                    return false;
                string sNomFichier = w_entite.NomFichier;
                int iNumEntite = w_entite.NumElement;
                // Unloading before Charger leaves the manager holding only this entity number's
                // configuration.
                if (oManageConfigEntity.EstCharger)
                    oManageConfigEntity.Decharger();

                // Manage Config Entity
                if (oManageConfigEntity.Charger(w_entite.NumElement) == false)
                {
                    err1 = true;
                }
                else
                {
                    err1 = false;
                }

                // Column 2 carries the action string. A "CM" prefix allows an existing code to be
                // updated, and a "-NOERROR" or "-NOWARNING" suffix mutes reporting. One string
                // cannot end with both suffixes, so at most one flag is true.
                bool noError = w_entite.listObjets[2].ToString().EndsWith("-NOERROR");
                bool noWarning = w_entite.listObjets[2].ToString().EndsWith("-NOWARNING");
                if (err1)
                {
                    // On a configuration load failure, the manager's last message is journalled
                    // and _erreurRencontre is set. That field stays true on the instance for later
                    // rows.
                    fm_Ecrire_Error_Journal(oManageConfigEntity.Dernier_Message, w_entite.numLigne, w_entite.NomFichier, noError);
                    _erreurRencontre = true;
                    return false;
                }

                isCreate = false;
                err2 = false;
                // Factory receives the entity number and the code from column 3. A true result is
                // handled as the code already existing; a false result leads to adding it through
                // Ajouter below.
                if (claAppGestionEntite.Factory(_oPlanning, w_entite.NumElement, w_entite.listObjets[3].ToString(), out oManageEntity, false))
                {
                    // Event messages are switched off while the row is applied. The duplicate path
                    // below turns them back on before it returns.
                    oManageEntity.Active_Evenement_Message = false;
                    // Without a "CM" action, an existing code is a duplicate. A warning is written
                    // unless a suffix mutes it, the file is added to _listFichiersErreur, and the
                    // row is refused.
                    if (!w_entite.listObjets[2].ToString().StartsWith("CM"))
                    {
                        if (noError == false && noWarning == false)
                        {
                            Int16 nMode;
                            if (isCreate)
                            {
                                nMode = 1;
                                sMessage = _oLocal.GetText(Asy.Id_Res, "_#1710", "Création entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                            }
                            else
                            {
                                nMode = 2;
                                sMessage = _oLocal.GetText(Asy.Id_Res, "_#1711", "Modification entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                            }
                            // The second part of the message names the configuration the existing
                            // entity belongs to. It is read from the entity manager, not from the
                            // configuration loaded above.
                            sMessage = sMessage + " " + _oLocal.GetText(Asy.Id_Res, "_#1712", "Il existe déjà une entité %1 ( %2 ) ayant le même identifiant %3 ( %4 )", new string[] { oManageEntity.ConfigEntite.Numero.ToString(), oManageEntity.ConfigEntite.Enregistrement.LABEL_ENTITE, w_entite.listObjets[3].ToString(), oManageEntity.Libelle });

                            fm_Ecrire_Warning_Journal(sMessage, w_entite.numLigne, w_entite.NomFichier);
                            _listFichiersErreur.Add(w_entite.NomFichier);
                        }
                        oManageEntity.Active_Evenement_Message = true;
                        return false;
                    }
                }
                else
                {
                    // A new entity is added under the row's number and code. If Ajouter refuses,
                    // the failure is logged as an error and the row stops here.
                    if (!oManageEntity.Ajouter(w_entite.NumElement, w_entite.listObjets[3].ToString()))
                    {
                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1811", "Erreur lors de l'ajout de l'entité %1 ( %2 ) ayant pour identifiant %3 ", new string[] { oManageEntity.ConfigEntite.Numero.ToString(), oManageEntity.ConfigEntite.Enregistrement.LABEL_ENTITE, w_entite.listObjets[3].ToString() });
                        fm_Ecrire_Error_Journal(sMessage, w_entite.numLigne, w_entite.NomFichier, noError);
                        _listFichiersErreur.Add(w_entite.NomFichier);
                        return false;
                    }
                    // From here on, isCreate tells the later messages and the colour step that
                    // this row created the entity.
                    isCreate = true;
                }

                // For "CM" actions, the row is wrapped in a one-entry dictionary keyed by a
                // strGestFichier built from the line, file and mute flags. That is the shape
                // Traitement_Arobase takes, and it is handed over with the create flag and 3.
                if (w_entite.listObjets[2].ToString().StartsWith("CM"))
                {
                    Dictionary<strGestFichier, List<object>> oListObjCompleXML = new Dictionary<strGestFichier, List<object>>();
                    oListObjCompleXML.Add(new strGestFichier(w_entite.numLigne, w_entite.NomFichier, noError, noWarning, 0, 0), w_entite.listObjets);
                    foreach (var item in oListObjCompleXML)
                    {
                        if (isCreate)
                            Traitement_Arobase(item, true, 3);
                        else
                            Traitement_Arobase(item, false, 3);
                    }
                }

                // A label starting with "@" is left as it is. Otherwise, if another current row of
                // the same entity number already uses that label under a different code, the code
                // is appended in brackets: label "Pump" with code "P2" becomes "Pump(P2)". The
                // column is updated in place, so the row's list keeps the changed label.
                if (w_entite.listObjets[4].ToString().StartsWith("@") == false)
                {
                    // CurrentRows keeps deleted rows out of the search. The label and code go
                    // through SqlTools.PrepareString before they are placed in the filter
                    // expression.
                    if (_oPlanning.dsEntite.ENTITE.Select("LIB_ENTITE = " + SqlTools.PrepareString(w_entite.listObjets[4].ToString(), true) + " AND " + "NUM_ENTITE = " + w_entite.NumElement.ToString() + " AND " + "COD_ENTITE <> " + SqlTools.PrepareString(w_entite.listObjets[3].ToString(), true), "", DataViewRowState.CurrentRows).Length > 0)
                    {
                        w_entite.listObjets[4] += "(" + w_entite.listObjets[3].ToString() + ")";
                    }
                    // The label, with its suffix if one was added, is then set on the entity.
                    oManageEntity.Libelle = w_entite.listObjets[4].ToString();
                }
                // Manage Color
                if (isCreate && w_entite.listObjets[15] != null && w_entite.listObjets[15].ToString().Length > 0 && w_entite.listObjets[15].ToString().StartsWith("@") == false)
                {
                    // A Color object is stored as its ARGB integer. "RANDOM" in any letter case
                    // takes the manager's next colour from Get_Couleur_Suivante.
                    if (w_entite.listObjets[15].GetType() == typeof(Color))
                    {
                        oManageEntity.Enregistrement.COULEUR = ((Color)w_entite.listObjets[15]).ToArgb();
                    }
                    else if (w_entite.listObjets[15].ToString().ToUpper() == "RANDOM")
                    {
                        oManageEntity.Enregistrement.COULEUR = oManageEntity.Get_Couleur_Suivante().ToArgb();
                    }
                    else
                    {
                        // Text values are tried in order. A whole integer is stored as the ARGB
                        // value itself, so "255" gives 255. Next comes a colour name through
                        // Color.FromName, and last a comma-separated list.
                        try
                        {
                            int _iHasToInt = 0;
                            if (int.TryParse(w_entite.listObjets[15].ToString(), out _iHasToInt))
                                oManageEntity.Enregistrement.COULEUR = int.Parse(w_entite.listObjets[15].ToString());
                            else if (Color.FromName(w_entite.listObjets[15].ToString()) != Color.Empty)
                                oManageEntity.Enregistrement.COULEUR = Color.FromName(w_entite.listObjets[15].ToString()).ToArgb();
                            else
                            {
                                // Three parts are red, green and blue at full opacity: "10,20,30"
                                // gives alpha 255. Four parts are read as alpha, red, green and
                                // blue, so "128,10,20,30" is half transparent. Any other count, or
                                // a non-number among the first three parts, leaves oColorRgb
                                // empty; the colour then stays unset and no message is written.
                                string[] arrRgbNumber = w_entite.listObjets[15].ToString().Split(',');
                                bool error = false;
                                Color oColorRgb = Color.Empty;
                                if (arrRgbNumber.Length == 3)
                                {
                                    for (int idxrgb = 0; idxrgb <= 2; idxrgb++)
                                    {
                                        int iHasToInt = 0;
                                        if (int.TryParse(arrRgbNumber[idxrgb], out iHasToInt) == false)
                                        {
                                            error = true;
                                            break;
                                        }
                                    }
                                    if (error == false)
                                        oColorRgb = Color.FromArgb(int.Parse(arrRgbNumber[0]), int.Parse(arrRgbNumber[1]), int.Parse(arrRgbNumber[2]));
                                }
                                else if (arrRgbNumber.Length == 4)
                                {
                                    // Only the first three parts are checked here. A non-number in
                                    // the fourth part makes int.Parse throw and lands in the catch
                                    // below.
                                    for (int idxrgb = 0; idxrgb <= 2; idxrgb++)
                                    {
                                        int iHasToInt = 0;
                                        if (int.TryParse(arrRgbNumber[idxrgb], out iHasToInt) == false)
                                        {
                                            error = true;
                                            break;
                                        }
                                    }
                                    if (error == false)
                                        oColorRgb = Color.FromArgb(int.Parse(arrRgbNumber[0]), int.Parse(arrRgbNumber[1]), int.Parse(arrRgbNumber[2]), int.Parse(arrRgbNumber[3]));
                                }
                                if (oColorRgb != Color.Empty)
                                    oManageEntity.Enregistrement.COULEUR = oColorRgb.ToArgb();
                            }
                        }
                        catch
                        {
                            // This is reached when a conversion throws, for example on a part
                            // outside 0..255, which Color.FromArgb rejects. The colour is left
                            // unchanged and a warning is written, without failing the row.
                            Int16 nMode;
                            if (isCreate)
                            {
                                nMode = 1;
                                sMessage = _oLocal.GetText(Asy.Id_Res, "_#1710", "Création entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                            }
                            else
                            {
                                nMode = 2;
                                sMessage = _oLocal.GetText(Asy.Id_Res, "_#1711", "Modification entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                            }
                            sMessage = sMessage + " " + _oLocal.GetText(Asy.Id_Res, "_#1812", "La valeur < %1 > n'a pas pu être placée dans la couleur de l'entité %2 ( %3 ) .", new string[] { w_entite.listObjets[15].ToString(), indParametreOriginal.ToString(), oManageEntity.get_Libelle_Parametre(indParametreOriginal), oManageEntity.Code, oManageEntity.Libelle });
                            fm_Ecrire_Warning_Journal(sMessage, w_entite.numLigne, w_entite.NomFichier);
                        }
                    }
                }

                // Columns 5 to 14 hold configurable zones 1 to 10 through indParam0 - 4: column 5
                // maps to zone 1 and column 14 to zone 10.
                for (int indParam0 = 5; indParam0 <= 14; indParam0++)
                {
                    indParametreOriginal = indParam0 - 4;
                    // The & operator binds tighter than &&, so the null check still guards both
                    // ToString calls. Empty values and values starting with "@" are skipped.
                    if (w_entite.listObjets[indParam0] != null && w_entite.listObjets[indParam0].ToString().Length > 0 & w_entite.listObjets[indParam0].ToString().StartsWith("@") == false)
                    {
                        // For an active zone, the raw object is tried first. If set_Parametre
                        // throws, the text is converted with fm_ConvertImportObject for the zone's
                        // type and tried again. Only a second failure produces a warning, and
                        // neither failure stops the row.
                        if (oManageEntity.ConfigEntite.get_Param_Actif(indParametreOriginal))
                        {
                            sMessage = "";
                            // The zone type is read before the first attempt so that the
                            // conversion fallback can use it.
                            eNumTypeZone typeZone = oManageEntity.ConfigEntite.get_Type_Parametre(indParametreOriginal);
                            string strErrVal = string.Empty;
                            try
                            {
                                oManageEntity.set_Parametre(indParametreOriginal, w_entite.listObjets[indParam0]);
                            }
                            catch
                            {
                                try
                                {
                                    // fm_ConvertImportObject also receives the line and file, and
                                    // fills strErrVal by reference. strErrVal is not read
                                    // afterwards.
                                    oManageEntity.set_Parametre(indParametreOriginal, fm_ConvertImportObject(typeZone, w_entite.listObjets[indParam0].ToString(), w_entite.numLigne, w_entite.NomFichier, ref strErrVal));
                                }
                                catch
                                {
                                    Int16 nMode;
                                    if (isCreate)
                                    {
                                        nMode = 1;
                                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1710", "Création entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                                    }
                                    else
                                    {
                                        nMode = 2;
                                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1711", "Modification entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                                    }
                                    sMessage = sMessage + " " + _oLocal.GetText(Asy.Id_Res, "_#1713", "La valeur < %1 > n'a pas pu être placée dans la zone configurable %2 ( %3 ) de l'entité %4 ( %5 ) .", new string[] { w_entite.listObjets[indParam0].ToString(), indParametreOriginal.ToString(), oManageEntity.get_Libelle_Parametre(indParametreOriginal), oManageEntity.Code, oManageEntity.Libelle });
                                    fm_Ecrire_Warning_Journal(sMessage, w_entite.numLigne, w_entite.NomFichier);
                                }
                            }
                        }
                        else
                        {
                            // A non-blank value in a zone that is not active is reported unless a
                            // suffix mutes it. The file is listed in _listFichiersErreur, but the
                            // row carries on.
                            if (!string.IsNullOrWhiteSpace(w_entite.listObjets[indParam0].ToString()) && noError == false && noWarning == false)
                            {
                                Int16 nMode;
                                if (isCreate)
                                {
                                    nMode = 1;
                                    sMessage = _oLocal.GetText(Asy.Id_Res, "_#1710", "Création entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                                }
                                else
                                {
                                    nMode = 2;
                                    sMessage = _oLocal.GetText(Asy.Id_Res, "_#1711", "Modification entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                                }
                                sMessage = sMessage + " " + _oLocal.GetText(Asy.Id_Res, "_#0142", "La zone configurable %1 de l'entité %2 ( %3 ) est renseignée alors qu'elle n'est pas configurée.", new string[] { indParametreOriginal.ToString(), w_entite.listObjets[3].ToString(), oManageEntity.Libelle });

                                fm_Ecrire_Warning_Journal(sMessage, w_entite.numLigne, "");

                                // non bloqué sur ce test, on continue !
                                _listFichiersErreur.Add(w_entite.NomFichier);
                            }
                        }
                    }
                }

                // Links point only to lower entity numbers, in columns indEntite + 15. Entity 4
                // checks entities 1, 2 and 3 in columns 16, 17 and 18, and entity 1 has no links.
                if (w_entite.NumElement > 1)
                {
                    for (int indEntite = 1, loopTo = w_entite.NumElement - 1; indEntite <= loopTo; indEntite++)
                    {
                        indParametre = indEntite + 15;
                        // Only active links are checked, and an empty or "@" code is skipped.
                        // ExistsCode requires the code to already exist under the linked entity
                        // number, cast to short.
                        if (oManageConfigEntity.get_Liaison_Active(indEntite))
                        {
                            if (w_entite.listObjets[indParametre].ToString().Length > 0 & w_entite.listObjets[indParametre].ToString().StartsWith("@") == false)
                            {
                                if (_oPlanning.dsEntite.ENTITE.ExistsCode((short)indEntite, w_entite.listObjets[indParametre].ToString()) == false)
                                {
                                    Int16 nMode;

                                    if (isCreate)
                                    {
                                        nMode = 1;
                                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1714", "Tentative création entité %1 ( %2) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                                    }
                                    else
                                    {
                                        nMode = 2;
                                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1715", "Tentative modification entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                                    }
                                    sMessage = sMessage + " " + _oLocal.GetText(Asy.Id_Res, "_#1716", "L'entité liée %1 ( %2 ) est introuvable : %2", new string[] { indEntite.ToString(), oLabelConfigEntity[indEntite], w_entite.listObjets[indParametre].ToString() });

                                    // err2 is only acted on after the loop, so every missing link
                                    // is logged before the row is refused.
                                    fm_Ecrire_Error_Journal(sMessage, w_entite.numLigne, w_entite.NomFichier, noError);
                                    err2 = true;
                                }
                            }
                        }
                    }
                }

                // A row with a missing link is never validated. Its error is counted for its
                // entity number unless -NOERROR is set, the entity is unloaded and false is
                // returned.
                if (err2 == true)
                {
                    if (noError == false)
                        _NbEntite[w_entite.NumElement - 1].ErrorCounter += 1;

                    oManageEntity.Decharger();
                    return false;
                }

                // _iNbCallBack is passed by reference to Valider, and its value is not read
                // afterwards.
                Int32 _iNbCallBack = -1;
                // On success, the info journal gets mode 1 for a creation or 2 for a modification,
                // and f_enregistreEntites receives the line, file and mute flags with the entity
                // manager. On failure, the manager's last message is appended to the attempt
                // message and the error is counted, but the method still returns true.
                if (oManageEntity.Valider(ref _iNbCallBack))
                {
                    Int16 nMode = isCreate ? (Int16)1 : (Int16)2;
                    fm_Ecrire_Info_Journal(nMode, 1, oManageConfigEntity.Numero, oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code + " ( " + oManageEntity.Libelle + " )");
                    f_enregistreEntites(new strGestFichier(w_entite.numLigne, w_entite.NomFichier, noError, noWarning, 0, 0), oManageEntity);

                }
                else
                {
                    Int16 nMode;
                    if (isCreate)
                    {
                        nMode = 1;
                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1717", "Tentative création entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                    }
                    else
                    {
                        nMode = 2;
                        sMessage = _oLocal.GetText(Asy.Id_Res, "_#1715", "Tentative modification entité %1 ( %2 ) : %3 ( %4 )", new string[] { w_entite.NumElement.ToString(), oManageConfigEntity.Enregistrement.LABEL_ENTITE, oManageEntity.Code, oManageEntity.Libelle });
                    }
                    fm_Ecrire_Error_Journal(sMessage + " " + oManageEntity.Dernier_Message, w_entite.numLigne, w_entite.NomFichier, noError);
                    if (noError == false)
                        _NbEntite[w_entite.NumElement - 1].ErrorCounter += 1;
                }

                // Both managers are unloaded at the end of the normal path.
                oManageEntity.Decharger();
                if (oManageConfigEntity.EstCharger == true)
                    oManageConfigEntity.Decharger();
            }
            catch
            {
                // Any exception above ends the row with false, without a message of its own.
                return false;
            }

            return true;
        }

        /// <summary>
        /// Processes every row queued in _listTechniqueTypes in one pass and always returns true;
        /// problems go to the journal and counters instead. Unlike the single-row version below, it
        /// reports progress, keeps the loaded configuration between rows, and stores the mute flags
        /// in the shared _noError and _noWarning fields.
        /// </summary>
        private bool f_validerTechnique()
        {
            claAppGestionElementTechnique oManageElementTechnique;
            string sNomFichier = string.Empty;
            // Labels of the technical-element configurations by number, slots 0 to 20, used in the
            // colour message.
            string[] oLibelleElementTechnique = new string[21];
            int nNumElementTechnique = -1;
            bool err1 = false;
            claAppGestionConfigElementTechnique oManageConfigElementTechnique = new claAppGestionConfigElementTechnique(_oBag, _oPlanning);
            oManageConfigElementTechnique.Lecture_Seule = true;
            oManageElementTechnique = new claAppGestionElementTechnique(_oBag, _oPlanning);

            int nb_Technique_Total = _listTechniqueTypes.Count;
            // nb_Technique_Traite starts at -1 and is raised first in each iteration, so the first
            // row reports 0 %.
            int nb_Technique_Traite = -1;

            for (int ind = 0; ind <= oLibelleElementTechnique.GetUpperBound(0); ind++)
                oLibelleElementTechnique[ind] = string.Empty;
            // Only live rows with a number from 0 to 20 are copied, so rows out of that range are
            // skipped rather than raising an error.
            foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow oRow in _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Rows)
                if (oRow.RowState != DataRowState.Deleted && oRow.RowState != DataRowState.Detached && oRow.NUM_ELEMENT_TECHNIQUE >= 0 && oRow.NUM_ELEMENT_TECHNIQUE <= oLibelleElementTechnique.GetUpperBound(0))
                    oLibelleElementTechnique[oRow.NUM_ELEMENT_TECHNIQUE] = oRow.LABEL_ELEMENT_TECHNIQUE;

            foreach (strListElementImport oTechnique in _listTechniqueTypes)
            {
                nb_Technique_Traite++;
                // Progress is 100 / total × rows done, rounded. With 4 rows the bar shows 0, 25,
                // 50 and 75 before each row. An empty list never enters the loop, so the division
                // is never made with a zero total.
                _oBag.Progression.ModifierProgression2((short)Math.Round((double)(100d / nb_Technique_Total) * nb_Technique_Traite), _oBag.Local.GetText(Asy.Id_Res, "_#0052", "Traitement en cours ..."));

                // Rows with a number of zero or below are skipped without a message.
                if (oTechnique.NumElement > 0)
                {
                    // The configuration is reloaded only when the file name or the element number
                    // differs from the previous row; null names compare as empty. err1 keeps its
                    // value across rows that share both, so a failed load is reported again for
                    // each such row without retrying.
                    if ((oTechnique.NomFichier ?? "") != (sNomFichier ?? "") | !(nNumElementTechnique == oTechnique.NumElement))
                    {
                        sNomFichier = oTechnique.NomFichier;
                        nNumElementTechnique = oTechnique.NumElement;
                        if (oManageConfigElementTechnique.EstCharger == true)
                            oManageConfigElementTechnique.Decharger();
                        if (oManageConfigElementTechnique.Charger(oTechnique.NumElement) == false)
                        {
                            err1 = true;
                        }
                        else
                        {
                            err1 = false;
                        }
                    }
                    // A failed configuration sets _erreurRencontre and skips only this row; the
                    // loop moves on to the next one.
                    if (err1)
                    {
                        fm_Ecrire_Error_Journal(oManageConfigElementTechnique.Dernier_Message, oTechnique.numLigne, oTechnique.NomFichier, _noError);
                        _erreurRencontre = true;
                    }
                    else
                    {
                        bool creation = false;
                        // Event messages of the element manager are turned off before the row is
                        // applied.
                        oManageElementTechnique.Active_Evenement_Message = false;
                        // The mute flags are stored in the shared fields for each row, and
                        // f_enregistreElements receives them below through strGestFichier.
                        _noError = oTechnique.listObjets[2].ToString().EndsWith("-NOERROR");
                        _noWarning = oTechnique.listObjets[2].ToString().EndsWith("-NOWARNING");
                        // Charger with the number and code finds an existing element. Without a
                        // "CM" action that is a duplicate: a warning unless muted, the file is
                        // listed in _listFichiersErreur, the element is unloaded and the next row
                        // starts. With "CM" the existing element is updated.
                        if (oManageElementTechnique.Charger(oTechnique.NumElement, oTechnique.listObjets[3].ToString()))
                        {
                            if (!oTechnique.listObjets[2].ToString().StartsWith("CM"))
                            {
                                if (_noError == false && _noWarning == false)
                                {
                                    fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1718", "Il existe déjà un élément technique %1 ( %2 ) ayant le même identifiant %3 ( %4 )", new string[] { oManageConfigElementTechnique.Numero.ToString(), oManageConfigElementTechnique.Enregistrement.LABEL_ELEMENT_TECHNIQUE, oTechnique.listObjets[3].ToString() }), oTechnique.numLigne, oTechnique.NomFichier);
                                    _listFichiersErreur.Add(oTechnique.NomFichier);
                                }
                                oManageElementTechnique.Decharger();
                                continue;
                            }
                        }
                        else
                        {
                            // Otherwise a new element is added and creation is set, which later
                            // allows the colour to be applied.
                            oManageElementTechnique.Ajouter(oTechnique.NumElement, oTechnique.listObjets[3].ToString());
                            creation = true;
                        }
                        // The code is written to the record on both paths before the label check.
                        oManageElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE = oTechnique.listObjets[3].ToString();
                        // Labels follow the same rule as entities. A label already used by another
                        // current element of the same number under a different code gets that code
                        // appended, so "Valve" with code "V7" becomes "Valve(V7)". The column
                        // names in the filter come from the typed table.
                        if (oTechnique.listObjets[4].ToString().StartsWith("@") == false)
                        {
                            if (_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.LIB_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + SqlTools.PrepareString(oTechnique.listObjets[4].ToString(), true) + " AND " + _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + oTechnique.NumElement.ToString() + " AND " + _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn.ColumnName + " <> " + SqlTools.PrepareString(oTechnique.listObjets[3].ToString(), true), "", DataViewRowState.CurrentRows).Length > 0)
                            {
                                oTechnique.listObjets[4] += "(" + oTechnique.listObjets[3].ToString() + ")";
                            }
                            oManageElementTechnique.Enregistrement.LIB_ELEMENT_TECHNIQUE = oTechnique.listObjets[4].ToString();
                        }
                        // For technical elements, the colour is in column 5 and is applied only on
                        // creation. Parsing follows the entity rules without the separate
                        // Color-object branch: an integer string is the ARGB value, then a known
                        // name, then "r,g,b" or "a,r,g,b".
                        if (creation && oTechnique.listObjets[5] != null && oTechnique.listObjets[5].ToString().Length > 0 && oTechnique.listObjets[5].ToString().StartsWith("@") == false)
                        {
                            if (oTechnique.listObjets[5].ToString().ToUpper() == "RANDOM")
                            {
                                // "RANDOM" in any letter case takes the next colour from the
                                // element manager.
                                oManageElementTechnique.Enregistrement.COULEUR = oManageElementTechnique.Get_Couleur_Suivante().ToArgb();
                            }
                            else
                            {
                                try
                                {
                                    int _iHasToInt = 0;
                                    if (int.TryParse(oTechnique.listObjets[5].ToString(), out _iHasToInt))
                                        oManageElementTechnique.Enregistrement.COULEUR = int.Parse(oTechnique.listObjets[5].ToString());
                                    else if (Color.FromName(oTechnique.listObjets[5].ToString()) != Color.Empty)
                                        oManageElementTechnique.Enregistrement.COULEUR = Color.FromName(oTechnique.listObjets[5].ToString()).ToArgb();
                                    else
                                    {
                                        string[] arrRgbNumber = oTechnique.listObjets[5].ToString().Split(',');
                                        bool error = false;
                                        Color oColorRgb = Color.Empty;
                                        if (arrRgbNumber.Length == 3)
                                        {
                                            for (int idxrgb = 0; idxrgb <= 2; idxrgb++)
                                            {
                                                int iHasToInt = 0;
                                                if (int.TryParse(arrRgbNumber[idxrgb], out iHasToInt) == false)
                                                {
                                                    error = true;
                                                    break;
                                                }
                                            }
                                            if (error == false)
                                                oColorRgb = Color.FromArgb(int.Parse(arrRgbNumber[0]), int.Parse(arrRgbNumber[1]), int.Parse(arrRgbNumber[2]));
                                        }
                                        else if (arrRgbNumber.Length == 4)
                                        {
                                            for (int idxrgb = 0; idxrgb <= 2; idxrgb++)
                                            {
                                                int iHasToInt = 0;
                                                if (int.TryParse(arrRgbNumber[idxrgb], out iHasToInt) == false)
                                                {
                                                    error = true;
                                                    break;
                                                }
                                            }
                                            if (error == false)
                                                oColorRgb = Color.FromArgb(int.Parse(arrRgbNumber[0]), int.Parse(arrRgbNumber[1]), int.Parse(arrRgbNumber[2]), int.Parse(arrRgbNumber[3]));
                                        }
                                        if (oColorRgb != Color.Empty)
                                            oManageElementTechnique.Enregistrement.COULEUR = oColorRgb.ToArgb();
                                    }
                                }
                                catch
                                {
                                    // A conversion failure here goes to the info journal, not the
                                    // warning journal. The message names the element's
                                    // configuration label and code.
                                    string sMessage = _oLocal.GetText(Asy.Id_Res, "_#1813", "La valeur < %1 > n'a pas pu être placée dans la couleur de l'élément technique %2 ( %3 ) .", new string[] { oTechnique.listObjets[5].ToString(), oLibelleElementTechnique[oTechnique.NumElement], oManageElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE });
                                    fm_Ecrire_Info_Journal(sMessage);
                                }
                            }
                        }
                        Int32 _iNbCallBack = -1;
                        // On success, mode 1 or 2 is journalled together with the value 6 and the
                        // configuration's number and label, then f_enregistreElements is called.
                        // On failure, the manager's message is logged and counted in _NbTechnique
                        // at NumElement - 1 unless -NOERROR is set; element 2 uses slot 1.
                        if (oManageElementTechnique.Valider(ref _iNbCallBack))
                        {
                            Int16 nMode = creation ? (Int16)1 : (Int16)2;
                            fm_Ecrire_Info_Journal(nMode, 6, oManageConfigElementTechnique.Enregistrement.NUM_ELEMENT_TECHNIQUE, oManageConfigElementTechnique.Enregistrement.LABEL_ELEMENT_TECHNIQUE, oManageElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE + " ( " + oManageElementTechnique.Enregistrement.LIB_ELEMENT_TECHNIQUE + " )");
                            f_enregistreElements(new strGestFichier(oTechnique.numLigne, oTechnique.NomFichier, _noError, _noWarning, 0, 0), oManageElementTechnique);
                        }
                        else
                        {
                            fm_Ecrire_Error_Journal(oManageElementTechnique.Dernier_Message, oTechnique.numLigne, oTechnique.NomFichier, _noError);
                            if (_noError == false)
                                _NbTechnique[oTechnique.NumElement - 1].ErrorCounter += 1;
                        }
                        // The element is unloaded on both outcomes, so the same manager can load
                        // the next row.
                        oManageElementTechnique.Decharger();
                    }
                }
            }
            // The configuration kept across rows is unloaded once the loop ends.
            if (oManageConfigElementTechnique.EstCharger == true)
                oManageConfigElementTechnique.Decharger();
            return true;
        }

        /// <summary>
        /// Validates and applies one technical-element row, with local mute flags and no progress
        /// update. It returns false for a number of zero or below, a configuration that fails to
        /// load, or an existing code without a "CM" action. Otherwise it returns true, even when
        /// Valider fails. After loading, the steps match the loop version except for the duplicate
        /// message.
        /// </summary>
        private bool f_validerTechnique(strListElementImport p_Technique)
        {
            claAppGestionElementTechnique oManageElementTechnique;
            string sNomFichier = string.Empty;
            string[] oLibelleElementTechnique = new string[21];
            int nNumElementTechnique = -1;
            bool err1 = false;

            claAppGestionConfigElementTechnique oManageConfigElementTechnique = new claAppGestionConfigElementTechnique(_oBag, _oPlanning);
            oManageConfigElementTechnique.Lecture_Seule = true;
            oManageElementTechnique = new claAppGestionElementTechnique(_oBag, _oPlanning);

            // The mute flags are local here, so the shared _noError and _noWarning fields are left
            // as they are.
            bool noError = p_Technique.listObjets[2].ToString().EndsWith("-NOERROR");
            bool noWarning = p_Technique.listObjets[2].ToString().EndsWith("-NOWARNING");

            int nb_Technique_Total = _listTechniqueTypes.Count;

            int indice;
            for (indice = 0; indice <= oLibelleElementTechnique.GetUpperBound(0); indice++)
                oLibelleElementTechnique[indice] = string.Empty;
            // Every row of the table is copied into the slot given by its number, with no state or
            // range filter.
            foreach (dsConfigElementTechnique0.CONFIG_ELEMENT_TECHNIQUERow oRow in _oPlanning.dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Rows)
                oLibelleElementTechnique[oRow.NUM_ELEMENT_TECHNIQUE] = oRow.LABEL_ELEMENT_TECHNIQUE;

            if (p_Technique.NumElement > 0)
            {
                // sNomFichier starts empty and nNumElementTechnique at -1, while NumElement is
                // above 0 here. The comparison is therefore always true, and the configuration is
                // always loaded for this row.
                if ((p_Technique.NomFichier ?? "") != (sNomFichier ?? "") | !(nNumElementTechnique == p_Technique.NumElement))
                {
                    sNomFichier = p_Technique.NomFichier;
                    nNumElementTechnique = p_Technique.NumElement;
                    if (oManageConfigElementTechnique.EstCharger == true)
                        oManageConfigElementTechnique.Decharger();
                    if (oManageConfigElementTechnique.Charger(p_Technique.NumElement) == false)
                    {
                        err1 = true;
                    }
                    else
                    {
                        err1 = false;
                    }
                }
                if (err1)
                {
                    // A failed configuration load is journalled, sets _erreurRencontre and returns
                    // false at once.
                    fm_Ecrire_Error_Journal(oManageConfigElementTechnique.Dernier_Message, p_Technique.numLigne, p_Technique.NomFichier, noError);
                    _erreurRencontre = true;
                    return false;
                }
                else
                {
                    bool creation = false;
                    oManageElementTechnique.Active_Evenement_Message = false;

                    // An existing code without a "CM" action produces the _#0140 warning unless
                    // muted. The file is listed, the element is unloaded and false is returned.
                    if (oManageElementTechnique.Charger(p_Technique.NumElement, p_Technique.listObjets[3].ToString()))
                    {
                        if (!p_Technique.listObjets[2].ToString().StartsWith("CM"))
                        {
                            if (noError == false && noWarning == false)
                            {
                                fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0140", "Il existe déjà un(e) %1 ayant le même identifiant %2", new string[] { oManageConfigElementTechnique.Enregistrement.LABEL_ELEMENT_TECHNIQUE, p_Technique.listObjets[3].ToString() }), p_Technique.numLigne, p_Technique.NomFichier);
                                _listFichiersErreur.Add(p_Technique.NomFichier);
                            }
                            oManageElementTechnique.Decharger();
                            return false;
                        }
                    }
                    else
                    {
                        // A new element is added, and creation allows the colour from column 5 to
                        // be applied.
                        oManageElementTechnique.Ajouter(p_Technique.NumElement, p_Technique.listObjets[3].ToString());
                        creation = true;
                    }
                    // The code is set on the record before the label is checked against other
                    // elements of the same number.
                    oManageElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE = p_Technique.listObjets[3].ToString();
                    if (p_Technique.listObjets[4].ToString().StartsWith("@") == false)
                    {
                        // The same label rule applies: a label used by another current element of
                        // this number under another code gets the code appended in brackets.
                        if (_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.LIB_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + SqlTools.PrepareString(p_Technique.listObjets[4].ToString(), true) + " AND " + _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn.ColumnName + " = " + p_Technique.NumElement.ToString() + " AND " + _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn.ColumnName + " <> " + SqlTools.PrepareString(p_Technique.listObjets[3].ToString(), true), "", DataViewRowState.CurrentRows).Length > 0)
                        {
                            p_Technique.listObjets[4] += "(" + p_Technique.listObjets[3].ToString() + ")";
                        }
                        oManageElementTechnique.Enregistrement.LIB_ELEMENT_TECHNIQUE = p_Technique.listObjets[4].ToString();
                    }
                    // The colour is parsed with the same rules as in the loop version, and only on
                    // creation.
                    if (creation && p_Technique.listObjets[5] != null && p_Technique.listObjets[5].ToString().Length > 0 && p_Technique.listObjets[5].ToString().StartsWith("@") == false)
                    {
                        if (p_Technique.listObjets[5].ToString().ToUpper() == "RANDOM")
                        {
                            oManageElementTechnique.Enregistrement.COULEUR = oManageElementTechnique.Get_Couleur_Suivante().ToArgb();
                        }
                        else
                        {
                            try
                            {
                                int _iHasToInt = 0;
                                if (int.TryParse(p_Technique.listObjets[5].ToString(), out _iHasToInt))
                                    oManageElementTechnique.Enregistrement.COULEUR = int.Parse(p_Technique.listObjets[5].ToString());
                                else if (Color.FromName(p_Technique.listObjets[5].ToString()) != Color.Empty)
                                    oManageElementTechnique.Enregistrement.COULEUR = Color.FromName(p_Technique.listObjets[5].ToString()).ToArgb();
                                else
                                {
                                    string[] arrRgbNumber = p_Technique.listObjets[5].ToString().Split(',');
                                    bool error = false;
                                    Color oColorRgb = Color.Empty;
                                    if (arrRgbNumber.Length == 3)
                                    {
                                        for (int idxrgb = 0; idxrgb <= 2; idxrgb++)
                                        {
                                            int iHasToInt = 0;
                                            if (int.TryParse(arrRgbNumber[idxrgb], out iHasToInt) == false)
                                            {
                                                error = true;
                                                break;
                                            }
                                        }
                                        if (error == false)
                                            oColorRgb = Color.FromArgb(int.Parse(arrRgbNumber[0]), int.Parse(arrRgbNumber[1]), int.Parse(arrRgbNumber[2]));
                                    }
                                    else if (arrRgbNumber.Length == 4)
                                    {
                                        for (int idxrgb = 0; idxrgb <= 2; idxrgb++)
                                        {
                                            int iHasToInt = 0;
                                            if (int.TryParse(arrRgbNumber[idxrgb], out iHasToInt) == false)
                                            {
                                                error = true;
                                                break;
                                            }
                                        }
                                        if (error == false)
                                            oColorRgb = Color.FromArgb(int.Parse(arrRgbNumber[0]), int.Parse(arrRgbNumber[1]), int.Parse(arrRgbNumber[2]), int.Parse(arrRgbNumber[3]));
                                    }
                                    if (oColorRgb != Color.Empty)
                                        oManageElementTechnique.Enregistrement.COULEUR = oColorRgb.ToArgb();
                                }
                            }
                            catch
                            {
                                // A colour conversion failure is written as info, and the row
                                // continues to validation.
                                string sMessage = _oLocal.GetText(Asy.Id_Res, "_#1813", "La valeur < %1 > n'a pas pu être placée dans la couleur de l'élément technique %2 ( %3 ) .", new string[] { p_Technique.listObjets[5].ToString(), oLibelleElementTechnique[p_Technique.NumElement], oManageElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE });
                                fm_Ecrire_Info_Journal(sMessage);
                            }
                        }
                    }
                    Int32 _iNbCallBack = -1;
                    // On success, the row is journalled and passed to f_enregistreElements. On
                    // failure, the manager's message is logged and counted under
                    // _NbTechnique[NumElement - 1] unless -NOERROR is set, and true is still
                    // returned.
                    if (oManageElementTechnique.Valider(ref _iNbCallBack))
                    {
                        Int16 nMode = creation ? (Int16)1 : (Int16)2;
                        fm_Ecrire_Info_Journal(nMode, 6, oManageConfigElementTechnique.Enregistrement.NUM_ELEMENT_TECHNIQUE, oManageConfigElementTechnique.Enregistrement.LABEL_ELEMENT_TECHNIQUE, oManageElementTechnique.Enregistrement.COD_ELEMENT_TECHNIQUE + " ( " + oManageElementTechnique.Enregistrement.LIB_ELEMENT_TECHNIQUE + " )");
                        f_enregistreElements(new strGestFichier(p_Technique.numLigne, p_Technique.NomFichier, noError, noWarning, 0, 0), oManageElementTechnique);
                    }
                    else
                    {
                        string _sMessage = oManageElementTechnique.Dernier_Message;
                        fm_Ecrire_Error_Journal(_sMessage, p_Technique.numLigne, p_Technique.NomFichier, noError);
                        if (noError == false)
                            _NbTechnique[p_Technique.NumElement - 1].ErrorCounter += 1;
                    }
                    // The element is unloaded whatever the outcome of Valider.
                    oManageElementTechnique.Decharger();
                }
            }
            else
            {
                return false;
            }
            // The configuration manager is unloaded before true is returned.
            if (oManageConfigElementTechnique.EstCharger == true)
                oManageConfigElementTechnique.Decharger();
            return true;
        }
    }
}
