/*
 * Reads and writes a planning as an XML document whose FICHIER_DP root holds an ENTETE element of
 * header strings and a DATA element with one child per DataSet of the planning. Saving fills
 * ENTETE from this object's public properties by reflection. It then writes each DataSet property
 * of the planning to XML, compresses it, base64-encodes it into a CDATA section and saves the
 * document to the base class stream Flux_Final. Loading checks the document shape, sets the header
 * properties back from ENTETE, then picks a decoding path from Version_Base, so older files are
 * merged into the planning differently. Failures return false and leave a message in
 * _strMessage_Erreur.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Xml;
using System.ComponentModel;
using System.IO;
using System.Reflection;

namespace ObvaLio
{
    public class claFichierDP : claFichier
    {
        /// <summary>
        /// Built by f_Nouveau_Fichier or parsed by f_Chargement_Fichier; saving appends to it, so
        /// one of those must run before f_Sauvegarde_Fichier.
        /// </summary>
        private XmlDocument _xlmDocument;
        private string _strTypeFichier;
        private string _strTitre;
        private string _strDescription;

        private string _strMachine_Origine;
        private string _strBase_Origine;
        private string _strVersion_Logiciel;
        private string _strVersion_Base;
        private string _strDate_Creation_Fichier;

        /// <summary>
        /// The ENTETE and DATA elements of _xlmDocument. They are set when the skeleton is created
        /// or found while loading, and saving writes into them.
        /// </summary>
        private XmlElement _NoeudEntete;
        private XmlElement _NoeudData;

        private SortedList<string, DataSet> _tabDatasets = new SortedList<string, DataSet>();
        private AppLayer.ClaAppPlanning _oPlanning;

        /// <summary>
        /// True only when the first constructor cloned the planning. The FileInfo constructor
        /// leaves it false, and the finalizer closes the planning only when it is true.
        /// </summary>
        private bool _blnCopie;
        /// <summary>
        /// With p_blnCopie true, the planning is rebuilt through its copy constructor, so loading
        /// and saving act on that new object rather than the caller's instance.
        /// </summary>
        public claFichierDP(AppLayer.ClaAppPlanning p_oPlanning, bool p_blnCopie = false)
        {
            if (p_blnCopie)
            {
                _oPlanning = new AppLayer.ClaAppPlanning(p_oPlanning);

            }
            else
            {
                _oPlanning = p_oPlanning;
            }
            _blnCopie = p_blnCopie;
        }
        /// <summary>
        /// Uses the caller's planning instance as is and passes the file reference on to the base
        /// class constructor.
        /// </summary>
        public claFichierDP(AppLayer.ClaAppPlanning p_oPlanning, ref FileInfo p_fiSource) : base(ref p_fiSource)
        {
            _oPlanning = p_oPlanning;
        }
        /// <summary>
        /// The planning is closed here only when this object created it as a copy; a planning
        /// passed in directly is left to the caller.
        /// </summary>
        ~claFichierDP()
        {
            Dispose(false);
            if (_blnCopie)
            {
                _oPlanning.Fermer(false);
            }
            _oPlanning = null;
            _tabDatasets.Clear();
            _tabDatasets = null;
            _xlmDocument = null;
        }
        #region "Accesseurs"
        /// <summary>
        /// These strings are the file header. Saving writes each one to an ENTETE element named
        /// after the property, and loading sets them back by that name, so renaming one stops files
        /// that use the old name from loading.
        /// </summary>
        public string Type_Fichier { get => _strTypeFichier; set => _strTypeFichier = value; }
        public string Titre_Document { get => _strTitre; set => _strTitre = value; }
        public string Description { get => _strDescription; set => _strDescription = value; }
        public string Machine_Origine { get => _strMachine_Origine; set => _strMachine_Origine = value; }
        public string Base_Origine { get => _strBase_Origine; set => _strBase_Origine = value; }
        public string Version_Logicielle { get => _strVersion_Logiciel; set => _strVersion_Logiciel = value; }
        /// <summary>
        /// Its value selects the dataset decoding path in f_Chargement_Datasets.
        /// </summary>
        public string Version_Base { get => _strVersion_Base; set => _strVersion_Base = value; }
        public string Date_Creation_Fichier { get => _strDate_Creation_Fichier; set => _strDate_Creation_Fichier = value; }
        #endregion
        #region "Chargement"
        /// <summary>
        /// Sets one property per ENTETE child by reflection, using the element name as the property
        /// name and its text as the value.
        /// </summary>
        private bool f_Chargement_Entete_Fichier()
        {
            try
            {
                foreach (XmlElement oNoeud in _NoeudEntete.ChildNodes)
                {
                    object[] pars = { oNoeud.InnerText };
                    // DeclaredOnly limits the lookup to public instance properties declared on
                    // this class. An element with any other name makes InvokeMember throw, which
                    // the catch turns into false.
                    GetType().InvokeMember(oNoeud.Name,
                                    BindingFlags.DeclaredOnly |
                                    BindingFlags.Public |
                                    BindingFlags.Instance |
                                    BindingFlags.SetProperty,
                                    null, this, pars);
                }
                return true;
            }
            catch (Exception exc)
            {
                _strMessage_Erreur = string.Format("Internal error : exception while reading the file informations.({0})", exc.Message);
                return false;
            }

        }
        /// <summary>
        /// Chooses the decoder by comparing the file's base version with two limits. For example, a
        /// file whose version compares at or below 2.0.9 uses the 2_0_0 path, and 3.1.0 uses the
        /// 2_1_0 path. Anything above 4.2.0 returns false without loading.
        /// </summary>
        private bool f_Chargement_Datasets()
        {
            CalreVo.Tools.claVersion vBase = new CalreVo.Tools.claVersion(this.Version_Base);
            CalreVo.Tools.claVersion v200 = new CalreVo.Tools.claVersion("2.0.9");
            CalreVo.Tools.claVersion v420 = new CalreVo.Tools.claVersion("4.2.0");
            if (vBase.CompareTo(v200) <= 0)
            {
                return f_Chargement_Datasets_2_0_0();
            }
            if (vBase.CompareTo(v420) <= 0)
            {
                return this.f_Chargement_Datasets_2_1_0();

            }
            return false;

        }
        /// <summary>
        /// Decodes each DATA child into a temporary DataSet named after the element and pours it
        /// into the planning DataSet property of the same name. Two datasets are copied row by row
        /// and the calendar is remapped.
        /// </summary>
        private bool f_Chargement_Datasets_2_0_0()
        {
            try
            {
                DataSet dsTemp;
                // The progress maximum is the number of DATA children, and each child that is
                // merged advances it once.
                f_Raise_Event_Max_Progression(_NoeudData.ChildNodes.Count);
                foreach (XmlElement oNoeud in _NoeudData.ChildNodes)
                {
                    dsTemp = new DataSet(oNoeud.Name);
                    // The first child node is the CDATA text. Text that is not valid base64 yields
                    // an empty stream from ConvertFrom64toStream rather than an exception at this
                    // point.
                    Stream stmInputGZ = ConvertFrom64toStream(oNoeud.ChildNodes[0].Value);
                    Stream stmOutput = f_DecompresserZIP(ref stmInputGZ);
                    stmOutput.Position = 0;
                    dsTemp.ReadXml(stmOutput);

                    // Only properties whose type derives directly from DataSet, such as typed
                    // datasets, are candidates.
                    foreach (PropertyInfo oProp in _oPlanning.GetType().GetProperties())
                    {
                        if (oProp.PropertyType.BaseType == typeof(DataSet))
                        {
                            // A dsCalendrier element goes to the first planning DataSet that has a
                            // JOUR_TYPE_OLD table: its JOUR_TYPE rows land in JOUR_TYPE_OLD and
                            // three other tables are merged by name. The property name is not
                            // compared.
                            if (oNoeud.Name == "dsCalendrier" && oProp.GetValue(_oPlanning, null) is DataSet dsCal && dsCal.Tables.Contains("JOUR_TYPE_OLD"))
                            {
                                ((DataSet)oProp.GetValue(_oPlanning, null)).Tables["JOUR_TYPE_OLD"].Merge(dsTemp.Tables["JOUR_TYPE"]);
                                ((DataSet)oProp.GetValue(_oPlanning, null)).Tables["SEMAINE_TYPE"].Merge(dsTemp.Tables["SEMAINE_TYPE"]);
                                ((DataSet)oProp.GetValue(_oPlanning, null)).Tables["CALENDRIER_ANNEE"].Merge(dsTemp.Tables["CALENDRIER_ANNEE"]);
                                ((DataSet)oProp.GetValue(_oPlanning, null)).Tables["CALENDRIER_SEMAINE"].Merge(dsTemp.Tables["CALENDRIER_SEMAINE"]);
                                f_Raise_Event_Progression();
                                break;
                            }
                            if ((oProp.Name ?? "") == (oNoeud.Name ?? ""))
                            {
                                // Rows are copied column by column, so only these seven columns
                                // are taken from the file and the target table's other columns
                                // keep their defaults.
                                if (oNoeud.Name == "dsActiviteRessourceCadence")
                                {
                                    DataSet dsActivCad = (DataSet)oProp.GetValue(_oPlanning, null);
                                    foreach (DataRow oRow in dsTemp.Tables[0].Rows)
                                    {
                                        DataRow oNewRow = dsActivCad.Tables[0].NewRow();
                                        oNewRow["COD_ACTIVITE"] = oRow["COD_ACTIVITE"];
                                        oNewRow["COD_RESSOURCE"] = oRow["COD_RESSOURCE"];
                                        oNewRow["NUM_ELEMENT_TECHNIQUE_1"] = oRow["NUM_ELEMENT_TECHNIQUE_1"];
                                        oNewRow["COD_ELEMENT_TECHNIQUE_1"] = oRow["COD_ELEMENT_TECHNIQUE_1"];
                                        oNewRow["NUM_ELEMENT_TECHNIQUE_2"] = oRow["NUM_ELEMENT_TECHNIQUE_2"];
                                        oNewRow["COD_ELEMENT_TECHNIQUE_2"] = oRow["COD_ELEMENT_TECHNIQUE_2"];
                                        oNewRow["COEFF_CADENCE"] = oRow["COEFF_CADENCE"];
                                        dsActivCad.Tables[0].Rows.Add(oNewRow);
                                    }
                                    // The continue keeps scanning the remaining properties instead
                                    // of breaking out, and no progress step is raised for this
                                    // element.
                                    continue;
                                }
                                if (oNoeud.Name == "dsActiviteRessourceReglage")
                                {
                                    DataSet dsActivReg = (DataSet)oProp.GetValue(_oPlanning, null);
                                    foreach (DataRow oRow in dsTemp.Tables[0].Rows)
                                    {
                                        DataRow oNewRow = dsActivReg.Tables[0].NewRow();
                                        oNewRow["COD_ACTIVITE"] = oRow["COD_ACTIVITE"];
                                        oNewRow["COD_RESSOURCE"] = oRow["COD_RESSOURCE"];
                                        oNewRow["NUM_ELEMENT_TECHNIQUE_1"] = oRow["NUM_ELEMENT_TECHNIQUE_1"];
                                        oNewRow["COD_ELEMENT_TECHNIQUE_1"] = oRow["COD_ELEMENT_TECHNIQUE_1"];
                                        oNewRow["NUM_ELEMENT_TECHNIQUE_2"] = oRow["NUM_ELEMENT_TECHNIQUE_2"];
                                        oNewRow["COD_ELEMENT_TECHNIQUE_2"] = oRow["COD_ELEMENT_TECHNIQUE_2"];
                                        oNewRow["DUREE_REGLAGE"] = oRow["DUREE_REGLAGE"];
                                        dsActivReg.Tables[0].Rows.Add(oNewRow);
                                    }
                                    continue;
                                }
                                ((DataSet)oProp.GetValue(_oPlanning, null)).Merge(dsTemp);
                                f_Raise_Event_Progression();
                                break;
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                _strMessage_Erreur = string.Format("Internal error : exception while reading the file content.({0})", ex.Message);
                return false;
            }
        }
        /// <summary>
        /// Same loop as the 2_0_0 path, but it tolerates datasets that break their own constraints.
        /// It reads them unchecked, warns the user, and merges them into a target whose constraints
        /// are switched off.
        /// </summary>
        private bool f_Chargement_Datasets_2_1_0()
        {
            DataSet dsTemp;
            bool blnOk = true;
            try
            {
                f_Raise_Event_Max_Progression(_NoeudData.ChildNodes.Count);
                foreach (XmlElement oNoeud in _NoeudData.ChildNodes)
                {
                    dsTemp = new DataSet(oNoeud.Name);
                    blnOk = true;
                    Stream stmInputGZ = ConvertFrom64toStream(oNoeud.ChildNodes[0].Value);
                    Stream stmOutput = f_DecompresserZIP(ref stmInputGZ);
                    stmOutput.Position = 0;
                    // With constraints off, ReadXml keeps rows that would break keys or relations
                    // instead of failing on the first one.
                    dsTemp.EnforceConstraints = false;

                    dsTemp.ReadXml(stmOutput);
                    try
                    {
                        // Switching constraints back on re-validates every row and throws if any
                        // rule is broken. That marks the dataset as damaged without losing the
                        // rows already read.
                        dsTemp.EnforceConstraints = true;
                    }
                    catch (Exception exc)
                    {
                        _strMessage_Erreur = string.Format("Internal error : exception while reading the file content.({0})", exc.Message);
                        // The user gets one message box per damaged dataset, and loading goes on
                        // with the next element.
                        System.Windows.Forms.MessageBox.Show("Le dataset " + oNoeud.Name + " est endommagé." + Environment.NewLine + this._strMessage_Erreur);
                        blnOk = false;
                    }
                    foreach (PropertyInfo oProp in _oPlanning.GetType().GetProperties())
                    {
                        if (oProp.PropertyType.BaseType == typeof(DataSet))
                        {
                            // The merge uses preserveChanges false and MissingSchemaAction.Ignore,
                            // so tables and columns absent from the planning's schema are dropped
                            // instead of added. A damaged dataset first turns off
                            // EnforceConstraints on the target so its rows can be merged.
                            if ((oProp.Name ?? "") == (oNoeud.Name ?? ""))
                            {
                                if (!blnOk)
                                {
                                    ((DataSet)oProp.GetValue(_oPlanning, null)).EnforceConstraints = false;
                                }
                                ((DataSet)oProp.GetValue(_oPlanning, null)).Merge(dsTemp, false, MissingSchemaAction.Ignore);
                                
                                f_Raise_Event_Progression();
                                break;
                            }
                        }
                    }
                }
                return true;
            }
            catch (Exception ex)
            {
                _strMessage_Erreur = string.Format("Internal error : exception while reading the file content.({0})", ex.Message);
                return false;
            }
        }
        #endregion
        #region "Sauvegarde"
        /// <summary>
        /// Rebuilds ENTETE from every public property of this object, writing each value's ToString
        /// as the text of an element named after the property.
        /// </summary>
        private bool f_Sauvegarde_Entete_Fichier()
        {
            try
            {
                // Clearing first stops a repeated save from appending a second set of header
                // elements.
                _NoeudEntete.RemoveAll();
                bool blnexclus;
                foreach (PropertyInfo oProp in this.GetType().GetProperties())
                {
                    object oval = oProp.GetValue(this, null);
                    blnexclus = false;
                    // Any BrowsableAttribute excludes the property whatever its flag value, so
                    // Browsable(true) also keeps it out of the header.
                    foreach (Attribute oAttrib in oProp.GetCustomAttributes(false))
                    {
                        if (oAttrib.GetType() == typeof(BrowsableAttribute))
                        {
                            blnexclus = true;
                        }
                    }
                    if (!blnexclus)
                    {
                        XmlElement oElem = (XmlElement)_NoeudEntete.AppendChild(_xlmDocument.CreateElement(oProp.Name));
                        // A property whose value is null is written as an empty element.
                        oElem.InnerText = oval?.ToString() ?? string.Empty;
                    }
                }

                return true;
            }
            catch (Exception exc)
            {
                _strMessage_Erreur = string.Format("Internal error : exception while writing the file informations.({0})", exc.Message);
                return false;
            }

        }
        /// <summary>
        /// Writes one DATA child per DataSet property of the planning that is not marked
        /// NonSerialized. It makes two passes: the first counts those properties for the progress
        /// maximum, and the second writes them.
        /// </summary>
        private bool f_Sauvegarde_DataSets()
        {
            DataSet dsTemp;
            MemoryStream stmNew;
            Microsoft.IO.RecyclableMemoryStreamManager rmsm = new Microsoft.IO.RecyclableMemoryStreamManager();
            XmlElement oNoeud;
            bool blnNS_Param;
            bool blnDS_Vide;
            if (_oPlanning == null)
            {
                _strMessage_Erreur = "Internal error : the planning doesn't exist.";
                // With no planning, only the message is set and the method returns true, so
                // nothing is written to DATA.
                return true;
            }
            try
            {
                int ni = 0;
                foreach (PropertyInfo oProp in _oPlanning.GetType().GetProperties())
                {
                    if (oProp.PropertyType.BaseType == typeof(DataSet))
                    {
                        blnNS_Param = false;
                        // The attribute scan stops at the first NonSerialized or
                        // DatasetVideAttibut it meets, in the order GetCustomAttributes returns
                        // them.
                        foreach (Attribute oAttrib in oProp.GetCustomAttributes(false))
                        {
                            if (oAttrib.GetType() == typeof(NonSerializedAttribute))
                            {
                                blnNS_Param = true;
                                break;
                            }
                            if (oAttrib.GetType() == typeof(DatasetVideAttibut))
                            {
                                blnDS_Vide= true;
                                break;
                            }
                        }
                        if (!blnNS_Param)
                        {
                            ni++;
                        }
                    }
                }
                f_Raise_Event_Max_Progression(ni);
                foreach (PropertyInfo oProp in _oPlanning.GetType().GetProperties())
                {

                    if (oProp.PropertyType.BaseType == typeof(DataSet))
                    {
                        blnNS_Param = false;
                        blnDS_Vide = false;
                        foreach (Attribute oAttrib in oProp.GetCustomAttributes(false))
                        {
                            if (oAttrib.GetType() == typeof(NonSerializedAttribute))
                            {
                                blnNS_Param = true;
                                break;
                            }
                            if (oAttrib.GetType() == typeof(DatasetVideAttibut))
                            {
                                blnDS_Vide= true;
                                break;
                            }
                        }
                        if (!blnNS_Param)
                        {
                            // Progress is raised before the null check, so a null dataset still
                            // counts as one step but produces no element.
                            f_Raise_Event_Progression();
                            stmNew = new Microsoft.IO.RecyclableMemoryStream(rmsm);
                            dsTemp = (DataSet)oProp.GetValue(_oPlanning, null);
                            if (dsTemp != null)
                            {
                                // A dataset marked with DatasetVideAttibut is saved as schema
                                // only, so on reload it brings its structure but no rows.
                                if (!blnDS_Vide)
                                {
                                    dsTemp.WriteXml(stmNew, XmlWriteMode.WriteSchema);
                                }
                                else
                                {
                                    dsTemp.WriteXmlSchema(stmNew);
                                }

                                // The XML is compressed, then base64-encoded into a CDATA section
                                // of an element named after the property. That is the name the
                                // loaders match against planning properties.
                                Stream stmOutput = f_CompresserZIP(ref stmNew);
                                oNoeud = _xlmDocument.CreateElement(oProp.Name);
                                oNoeud.AppendChild(_xlmDocument.CreateCDataSection((ConvertFromStreamto64((MemoryStream)stmOutput))));
                                _NoeudData. AppendChild(oNoeud);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _strMessage_Erreur = string.Format("Internal error : exception while writing the file content.({0})", ex.Message);
                return false;
            }
            return true;
        }
        #endregion
        #region "Surcharges"
        /// <summary>
        /// Builds the empty skeleton: XML declaration, FICHIER_DP doctype, then the root with
        /// ENTETE followed by DATA. The loader expects exactly this layout.
        /// </summary>
        protected override bool f_Nouveau_Fichier()
        {
            _xlmDocument = new XmlDocument();
            _xlmDocument.AppendChild(_xlmDocument.CreateXmlDeclaration("1.0", "utf-8", "yes"));
            _xlmDocument.AppendChild(_xlmDocument.CreateDocumentType("FICHIER_DP", null, null, null));
            XmlElement oRoot = (XmlElement)_xlmDocument.AppendChild(_xlmDocument.CreateElement("FICHIER_DP"));
            _NoeudEntete = (XmlElement)oRoot.AppendChild(_xlmDocument.CreateElement("ENTETE"));
            _NoeudData = (XmlElement)oRoot.AppendChild(_xlmDocument.CreateElement("DATA"));
            return true;
        }
        /// <summary>
        /// Parses Flux_Final, checks the layout written by f_Nouveau_Fichier, then loads the header
        /// before the datasets, because the header supplies Version_Base for the decoder choice.
        /// </summary>
        protected override bool f_Chargement_Fichier()
        {
            _xlmDocument = new XmlDocument();
            // Without a resolver, the DOCTYPE and any external references are not fetched while
            // parsing.
            _xlmDocument.XmlResolver = null;
            try
            {
                
                f_Raise_Event_Etape((int)enuEtapesLecture.etChargement_Entete);
                // The stream is rewound so the whole file is parsed even if the base class has
                // already read or written it.
                Flux_Final.Position = 0L;
                _xlmDocument.Load(Flux_Final);
                // Exactly three top-level nodes are expected: declaration, doctype and root. A
                // file with an added comment or processing instruction is rejected.
                if (_xlmDocument.ChildNodes.Count != 3)
                {
                    return false;
                }
                if (_xlmDocument.ChildNodes[2].Name != "FICHIER_DP")
                {
                    return false;
                }
                if (_xlmDocument.ChildNodes[2].ChildNodes.Count != 2)
                {
                    return false;
                }
                // Each child is cast to XmlElement, so a non-element node under the root throws
                // and the catch returns false.
                foreach (XmlElement oNoeud in _xlmDocument.ChildNodes[2].ChildNodes)
                {
                    string switchVar = oNoeud.Name ?? "";
                    switch (switchVar)
                    {
                        case "ENTETE":
                            {
                                _NoeudEntete = oNoeud;
                                break;
                            }

                        case "DATA":
                            {
                                _NoeudData = oNoeud;
                                break;
                            }
                    }
                }
                // Both sections must be present. Two ENTETE children pass the count check but
                // leave _NoeudData null, so the file is rejected.
                if (_NoeudData == null | _NoeudEntete == null)
                {
                    return false;
                }

                f_Raise_Event_Etape((int)enuEtapesLecture.etLecture_Entete);
                if (!f_Chargement_Entete_Fichier())
                {
                    return false;
                }
                f_Raise_Event_Etape((int)enuEtapesLecture.etLecture_Contenu);
                if (!f_Chargement_Datasets())
                {
                    return false;
                }
                return true;
            }
            catch (Exception exc)
            {
                _strMessage_Erreur = string.Format("Internal error : exception while reading the file.({0})", exc.Message);
                return false;
            }

        }
        /// <summary>
        /// Writes the header, then the datasets, then saves the document to Flux_Final. Any earlier
        /// failure stops the sequence before the save.
        /// </summary>
        protected override bool f_Sauvegarde_Fichier()
        {
            dsSysUser dsSysUser = null;
            bool blnSauve = true;
            f_Raise_Event_Etape((int)enuEtapesEcriture.etCreation_Entete);
            // For a Modele file, a copy of dsSysUser is kept and SYS_USER_REGISTRE is emptied, so
            // the template is written without those registry rows.
            if ((_strTypeFichier ?? "") == (eTypeFichierDP.Modele.ToString() ?? ""))
            {
                dsSysUser = (dsSysUser)(_oPlanning.dsSysUser.Copy());
                _oPlanning.dsSysUser.SYS_USER_REGISTRE.Clear();
            }

            if (!f_Sauvegarde_Entete_Fichier())
            {
                // On failure, the kept copy is put back so the planning does not stay without its
                // registry rows.
                if (dsSysUser != null)
                {
                    _oPlanning.dsSysUser = dsSysUser;
                }
                return false;
            }
            f_Raise_Event_Etape((int)enuEtapesEcriture.etCreation_Contenu);
            if (!f_Sauvegarde_DataSets())
            {
                if (dsSysUser != null)
                {
                    _oPlanning.dsSysUser = dsSysUser;
                }
                return false;
            }
            f_Raise_Event_Etape((int)enuEtapesEcriture.etSauvgarde_Fichier);
            try
            {
                _xlmDocument.Save(Flux_Final);
            }
            catch
            {
                _strMessage_Erreur = "Internal error : unable to save the informations.";
                blnSauve = false;
            }
            // The copy is restored after a save attempt whether or not it succeeded.
            if ((_strTypeFichier ?? "") == (eTypeFichierDP.Modele.ToString() ?? ""))
            {
                _oPlanning.dsSysUser = dsSysUser;
            }
            return blnSauve;
        }
        #endregion
        #region "Utilitaires"
        /// <summary>
        /// Decodes base64 into a byte stream, then reads it as text through a StreamReader into a
        /// char buffer sized to the byte count. A decoding or reading error gives an empty string.
        /// </summary>
        private string ConvertFrom64toString(string p_strSource)
        {
            string strRetour = string.Empty;
            char[] achrBuffer = { };

            try
            {
                var oStreamInputID = new MemoryStream(Convert.FromBase64String(p_strSource));

                var stmInput = new StreamReader(oStreamInputID);
                Array.Resize(ref achrBuffer, (int)oStreamInputID.Length);
                stmInput.Read(achrBuffer, 0, (int)oStreamInputID.Length);
                var oMemoryString = new System.Text.StringBuilder();
                oMemoryString.Append(achrBuffer);
                strRetour = oMemoryString.ToString();
            }
            catch
            {
                strRetour = string.Empty;
            }

            return strRetour;
        }

        /// <summary>
        /// Invalid base64 returns an empty stream rather than throwing, so the error surfaces later
        /// in decompression or ReadXml.
        /// </summary>
        private MemoryStream ConvertFrom64toStream(string p_strSource)
        {
            // Conversion du base64 en flux

            try
            {
                return new MemoryStream(Convert.FromBase64String(p_strSource));
            }
            catch
            {
                return new MemoryStream();
            }
        }

        /// <summary>
        /// Rewinds the stream and base64-encodes its full length, whatever the position was. Any
        /// exception gives an empty string, which would be written as an empty CDATA section.
        /// </summary>
        private string ConvertFromStreamto64(MemoryStream p_stmSource)
        {
            // Conversion du contenu d'un memory stream en base64

            string strRetour = string.Empty;
            byte[] aBuffer = { };

            try
            {
                p_stmSource.Position = 0L;
                aBuffer = (byte[])Array.CreateInstance(typeof(byte), p_stmSource.Length);
                p_stmSource.Read(aBuffer, 0, (int)p_stmSource.Length);
                strRetour = Convert.ToBase64String(aBuffer);
            }
            catch
            {
                strRetour = string.Empty;
            }

            return strRetour;
        }

        #endregion
    }
}
