/*
 * Manages one record of the planning's ELEMENT_TECHNIQUE table, identified by a number and a code,
 * through the base class's load, edit, validate, save and delete cycle. Ajouter, Charger and
 * Dupliquer first load the read-only configuration for that number, then put the row in edit mode
 * and keep the number in _intNumElement for later checks. Valider must succeed before Enregistrer,
 * which commits the edit, adds a new row to the table and reopens the edit. Supprimer checks links
 * to tasks, asks for confirmation, and removes the linked ACTIVITE_RESSOURCE_REGLAGE and
 * ACTIVITE_RESSOURCE_CADENCE rows before deleting the record. User messages are placed in
 * _strMessage before f_Message_Court is called.
 */
using ObvaLio.AppLayer;
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using static ObvaLio.dsElementTechnique0;

namespace ObvaLio
{
   /// <summary>
   /// Classe d'accès claAppGestionRoot des données dsElementTechnique
   /// </summary>
   public class claAppGestionElementTechnique : claAppGestionRoot
   {
      /// <summary>
      /// Number of the current element, set by Ajouter, Charger and Dupliquer; Controle_Unicite
      /// refuses any value outside 1 to 20 and uses it to scope both uniqueness filters.
      /// </summary>
      private int _intNumElement;
      /// <summary>
      /// Read-only configuration for the current element number; its LABEL_ELEMENT_TECHNIQUE is
      /// inserted into the validation and uniqueness messages, so it must be loaded before Valider
      /// runs.
      /// </summary>
      private claAppGestionConfigElementTechnique _oConfigElement;

      public ELEMENT_TECHNIQUERow Enregistrement
      {
          get
          {
              // Casts the base record to the typed row; the result is null when no row is held.
              return (ELEMENT_TECHNIQUERow)base.Enregistrement;
          }
      }

      /// <summary>
      /// Code de 'élément technique en cours
      /// </summary>
      public string Code
      {
         get
         {
            // Returns an empty string rather than reading a column when nothing is loaded, so
            // callers never dereference a missing row.
            if(_blnCharger && _rowDetail != null)
            {
               return Enregistrement.COD_ELEMENT_TECHNIQUE;
            }
            else
            {
               return string.Empty;
            }
         }
      }

      /// <summary>
      /// Libelle de 'élément technique en cours
      /// </summary>
      public string Libelle
      {
         get
         {
            // Same guard as Code: an empty string when no row is loaded.
            if(_blnCharger && _rowDetail != null)
            {
               return Enregistrement.LIB_ELEMENT_TECHNIQUE;
            }
            else
            {
               return string.Empty;
            }
         }
      }

      /// <summary>
      /// Créé une objet AppGestionElementTechnique
      /// </summary>
      /// <param name="p_oBag"></param>
      public claAppGestionElementTechnique(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
      {
         // The table becomes the base class's data source; with no planning, _dtSource is not set
         // here.
         if(_oPlanning != null)
         {
            _dtSource = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE;
         }
         if(_oBag != null)
         {
            _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0299", "Contrôle de gestion des éléments techniques");
         }
         // Default sort on ORDRE and colour taken from COULEUR, both used by the base class's list
         // and colour handling.
         _strTriDefaut = "ORDRE";
         _strNomChampCouleur = "COULEUR";

         _oConfigElement = new claAppGestionConfigElementTechnique(_oBag, _oPlanning);
         // The configuration object is only read from, so it is opened read-only.
         _oConfigElement.Lecture_Seule = true;
      }

      /// <summary>
      /// Controle Avant supprimer
      /// </summary>
      public bool Controle_Supprimer(bool p_BlnControle = false)
      {
         string strFiltre = string.Empty;

         // The filter matches task links on both the number and the code, so an element with the
         // same code under another number does not block deletion.
         AddFiltreEgale(_oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, Enregistrement.NUM_ELEMENT_TECHNIQUE);
         AddFiltreEgale(_oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn, ref strFiltre, Enregistrement.COD_ELEMENT_TECHNIQUE);

         // Any current task link row blocks deletion; deleted rows are ignored because only
         // CurrentRows are searched.
         if(_oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
         {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0300", "Impossible de supprimer l'élément technique '%1', il est associé à une ou plusieurs tâches.", Enregistrement.COD_ELEMENT_TECHNIQUE);
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
         }

         return true;
      }

      /// <summary>
      /// Action Gestion de la couleur de l'élément technique
      /// </summary>
      /// <param name="p_Action">Action coloriage</param>
      public bool Action_Gestion_Couleur(int p_intNumElement, eTypeActionCouleur p_Action)
      {
         // Restricts the base colour action to rows of this element number; for example, 3 gives
         // the filter "NUM_ELEMENT_TECHNIQUE = 3".
         this._strFiltreDefaut = "NUM_ELEMENT_TECHNIQUE = " + p_intNumElement.ToString();
         return this.Action_Gestion_Couleur(p_Action);
      }

      /// <summary>
      /// Suppresion des activites à base de reglages associé à l'element technique
      /// </summary>
      private void f_Supprimer_Activite_Reglages(int p_intNumElement, string p_strCodeElement)
      {
         // Rows are looked up with the "TEC" kind and the element number only; each one returned
         // is marked deleted in its table.
         foreach(dsActiviteRessourceReglage0.ACTIVITE_RESSOURCE_REGLAGERow row in claAppGestionActiviteRessourceReglage.Liste_Reglage(_oPlanning, "TEC", p_intNumElement))
         {
            row.Delete();
         }
      }

      /// <summary>
      /// Suppresion des activites à base de cadences associé à l'element technique
      /// </summary>
      private void f_Supprimer_Activite_Cadences(int p_intNumElement, string p_strCodeElement)
      {
         // Same as the settings helper, applied to the ACTIVITE_RESSOURCE_CADENCE rows of this
         // element number.
         foreach(dsActiviteRessourceCadence0.ACTIVITE_RESSOURCE_CADENCERow row in claAppGestionActiviteRessourceCadence.Liste_Cadence(_oPlanning, "TEC", p_intNumElement))
         {
            row.Delete();
         }
      }

      /// <summary>
      /// Crée un nouveau l'élément technique
      /// </summary>
      /// <param name="p_intNumElement"></param>
      /// <param name="p_CodeElemnt"></param>
      public bool Ajouter(int p_intNumElement, string p_CodeElemnt)
      {
         // Verifier l'existence d'un l'élément technique
         if(Enregistrement != null && _blnCharger)
         {
            // Refuses to create a record while one is already loaded; the caller must Decharger
            // first.
            return false;                    
         }

         try
         {
            // Without a configuration for this number the record cannot be created, and the
            // message is set without being shown.
            if(_oConfigElement.Charger(p_intNumElement) == false)
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1548", "La configuration de l'élément technique %1 n'existe pas", p_intNumElement.ToString());
               _blnCharger = false;
               return false;
            }

            _strFiltreDefaut = "NUM_ELEMENT_TECHNIQUE = " + p_intNumElement.ToString();
            // The new row is only prepared here; it enters the table when Enregistrer calls
            // AddELEMENT_TECHNIQUERow.
            _rowDetail = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.InitNewRow(p_intNumElement, p_CodeElemnt);

            // Recupère l'attribution automatique de couleur définie par l'utilisateur
            bool[] oAttributionAutoCouleurEleTech = (bool[]) _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Attribution_Couleur, eCleSysRegistre_AttibutionCouleur.Couleur_Auto_Element_Technique);
            // The registry array holds one flag per element number, indexed from zero; for number
            // 3 the array needs at least 3 entries and entry 2 must be true for an automatic
            // colour, otherwise the colour is white.
            if(oAttributionAutoCouleurEleTech.Length >= p_intNumElement && oAttributionAutoCouleurEleTech[p_intNumElement - 1])
            {
              Enregistrement.COULEUR = Get_Prochaine_Couleur();
            }
            else
            {
            Enregistrement.COULEUR = Color.White.ToArgb();
            }

            _intNumElement = p_intNumElement;
            // Edit mode lets Decharger cancel the changes and Enregistrer commit them with
            // EndEdit.
            _rowDetail.BeginEdit();     // Mode édition activé
            _blnEdition = true;
            _blnCharger = true;
         }
         catch
         {
            f_Message_Objet_Non_Creer();
         }

         // Marks the record as new, so Controle_Unicite checks the code and Enregistrer adds the
         // row to the table.
         _blnNouveau = true;
         f_SauvegardeData();

         return true;
      }

      /// <summary>
      /// Surcharge de Ajouter
      /// </summary>
      public override bool Ajouter(string p_Code)
      {
         return false;
      }
        
      /// <summary>
      /// Charge le l'élément technique courant.
      /// </summary>
      /// <param name="p_intNumElement">Numéro du l'élément technique à charger</param>
      /// <param name="p_CodeElement">Code du l'élément technique à charger</param>
      public bool Charger(int p_intNumElement, string p_CodeElement)
      {
         try
         {
            // Any configuration already loaded is released before loading the one for the
            // requested number.
            if(_oConfigElement.EstCharger)
            {
               _oConfigElement.Decharger();
            }
            if(_oConfigElement.Charger(p_intNumElement) == false)
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1548", "La configuration de l'élément technique %1 n'existe pas", p_intNumElement.ToString());
               _blnCharger = false;
               return false;
            }

            // Charger le l'élément technique en cours
            _rowDetail = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)p_intNumElement, p_CodeElement);
            if(Enregistrement == null)
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0301", "L'élément technique %1 n'existe pas", p_intNumElement.ToString()+" - "+p_CodeElement);
               f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
               _blnCharger = false;
               return false;
            }

            // Mettre à jour l'état
            _blnCharger = true;
            _strFiltreDefaut = "NUM_ELEMENT_TECHNIQUE = " + p_intNumElement.ToString();
            // A freshly loaded record must pass Valider again before Enregistrer will accept it.
            _blnValide = false;
            _intNumElement = p_intNumElement;

            // Passe le row en mode édition
            if(_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
            {
               _blnEdition = false;
            }
            else
            {
               _blnEdition = true;
               _rowDetail.BeginEdit();
            }

            f_SauvegardeData();
         }
         catch
         {
            // Any exception during loading leaves the object in the unloaded state and returns
            // false.
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0302", "Erreur lors du chargement de l'élément technique.");
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
            _blnCharger = false;
            return false;
         }

         return true;
      }

      /// <summary>
      /// Surcharge de Charger()
      /// </summary>
      public override bool Charger(object p_Code)
      {
         // Loading by a single key is disabled because an element needs both a number and a code.
         return false;
      }

      /// <summary>
      /// Contrôle si le code et le nom de du l'élément technique est unique.
      /// </summary>
      /// <param name="p_Code"></param>
      /// <param name="p_Libelle"></param>
      /// <returns></returns>
      public override bool Controle_Unicite(string p_Code, string p_Libelle)
      {
         string strFiltre = string.Empty;


         // Element numbers are limited to the range 1 to 20; outside it, uniqueness fails without
         // a message.
         if(_intNumElement <= 0 | _intNumElement > 20)
         {
            return false;
         }

         //Controle Unicité code
         if(_blnNouveau)
         {
            // The code must be unique within the same element number; this check only runs for new
            // records because the code of an existing row is part of its key.
            AddFiltreEgale(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_Code);
            AddFiltreEgale(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, _intNumElement);

            // Unchanged, Added and ModifiedOriginal rows are searched, so deleted rows are
            // excluded and modified rows are matched on their original values.
            if(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(strFiltre, "", DataViewRowState.Unchanged | DataViewRowState.Added | DataViewRowState.ModifiedOriginal).Length > 0)
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0303", "Le code de l'élément technique '%1' n'est pas unique.", _oConfigElement.Enregistrement.LABEL_ELEMENT_TECHNIQUE +" - "+ p_Code);
               f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
               return false;
            }
         }

         //Controle Unicité Libelle
         strFiltre = string.Empty;
         // The label must be unique among the other codes of the same number; for example, number
         // 2, code "A" and label "X" conflicts with a row of number 2, code "B" and label "X", but
         // not with its own row.
         AddFiltreEgale(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.LIB_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_Libelle);
         AddFiltreEgale(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.NUM_ELEMENT_TECHNIQUEColumn, ref strFiltre, _intNumElement);
         AddFiltreDifferent(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.COD_ELEMENT_TECHNIQUEColumn, ref strFiltre, p_Code);

         if(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.Select(strFiltre, "", DataViewRowState.CurrentRows).Length > 0)
         {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0304", "Le libellé de l'élément technique '%1' n'est pas unique.", _oConfigElement.Enregistrement.LABEL_ELEMENT_TECHNIQUE + " - " + p_Code);
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
         }

         return true;
      }

      /// <summary>
      /// Décharge du l'élément technique en cours
      /// </summary>
      public override bool Decharger()
      {
         if(Enregistrement != null)
         {
            // When the data has changed, the user chooses: Yes discards the edit, No keeps the
            // record loaded and returns false.
            if(f_ControleDataModifiees())
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0305", "L'élément technique a été modifié, désirez-vous annuler les modifications en cours ?");
               if(f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
               {
                  if(_blnEdition)
                  {
                     Enregistrement.CancelEdit();
                  }
               }
               else
               {
                  return false;
               }
            }
            else
            {
               // With no changes, any open edit is still cancelled so the row does not stay inside
               // a BeginEdit.
               if(_blnEdition)
               {
                  Enregistrement.CancelEdit();
               }
            }
         }
 
         // State is cleared only once the edit has been cancelled or there was no record.
         _rowDetail = null;
         _blnCharger = false;
         _blnValide = false;

         return true;
      }

      /// <summary>
      /// Duplique l'élément technique en cours
      /// </summary>
      public bool Dupliquer(int p_NumElement, string p_strCodeElement)
      {
         _intNumElement = p_NumElement;

         // Recup
         dsElementTechnique0.ELEMENT_TECHNIQUERow oRowSource;
         string strCode;
         string strLibelle;

         // The source row is found by number and code; without it nothing is duplicated.
         oRowSource = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE(((short)p_NumElement), p_strCodeElement);

         if(oRowSource == null)
         {
            return false;
         }

         strCode = oRowSource.COD_ELEMENT_TECHNIQUE;
         strLibelle = oRowSource.LIB_ELEMENT_TECHNIQUE;

         // Set before Dupliquer_Code and reset on its failure, so the new-record state lasts only
         // while duplication goes ahead.
         _blnNouveau = true;

         // Dupliquer_Code receives the source code and label by reference and may replace both
         // with the values for the copy.
         if(!Dupliquer_Code(ref strCode, ref strLibelle))
         {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0306", "Erreur lors de la duplication");
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
            _blnNouveau = false;
            return false;
         }

         // Ajouter creates and loads the new row with the derived code under the same element
         // number.
         if(!Ajouter(p_NumElement, strCode))
         {
            return false;
         }

         // A non-empty _strCodeDupliquer tells Enregistrer that the record comes from a
         // duplication.
         _strCodeDupliquer = oRowSource.COD_ELEMENT_TECHNIQUE;

         // Recopie
         Enregistrement.LIB_ELEMENT_TECHNIQUE = strLibelle;
         // The copy is placed just after its source; a source with ORDRE 5 gives 6.
         Enregistrement.ORDRE = oRowSource.ORDRE + 1;
         Enregistrement.COULEUR = oRowSource.COULEUR;

         f_SauvegardeData();

         return true;
      }

      /// <summary>
      /// Surcharge Dupliquer
      /// </summary>
      public override bool Dupliquer(object p_Code)
      {
         return false;
      }

      /// <summary>
      /// Enregistre l'élément technique
      /// </summary>
      public override bool Enregistrer()
      {
         // Enregistrer requires a successful Valider since the last load or creation.
         if(!_blnValide)
         {
            f_Message_Objet_Non_Valider();
            return false;
         }

         // With no edit open, there is nothing to commit, and the call succeeds without writing.
         if(!_blnEdition)
         {
            return true;
         }

         try
         {
            // EndEdit commits the proposed values before a new row is added to the table.
            Enregistrement.EndEdit();
     
            if(_blnNouveau)
            {
               // Veriier la duplication avec décalage de l'ordre
               if(_strCodeDupliquer.Trim().Length > 0)
               {
                  // For a duplicate, Gestion_Decalage_Ordre_Montant is given the ORDRE column and
                  // the copy's order before the row is added.
                  Gestion_Decalage_Ordre_Montant(_oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.ORDREColumn, Enregistrement.ORDRE);                                                                                    
               } 
                                                                           
               _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.AddELEMENT_TECHNIQUERow(Enregistrement);
               _blnNouveau = false;
            }
            
            // The edit is reopened so the record stays editable after saving.
            Enregistrement.BeginEdit();
         }
         catch
         {
            f_Message_Objet_Non_Enregistrer("");
            return false;
         }
	   
         f_SauvegardeData();
         return true;
      }
      
      public override bool Supprimer()
      {
         // Deletion stops if any task still uses the element; its message has already been shown.
         if (!Controle_Supprimer())
         {
            return false;
         }

         _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0307", "Etes-vous sûr de vouloir supprimer l'élément technique '%1' ?", Enregistrement.COD_ELEMENT_TECHNIQUE + " - " + Enregistrement.LIB_ELEMENT_TECHNIQUE);
         if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
         {
            return false;
         }

         // Supprimer les activites associées
         f_Supprimer_Activite_Reglages(Enregistrement.NUM_ELEMENT_TECHNIQUE, Enregistrement.COD_ELEMENT_TECHNIQUE);
         f_Supprimer_Activite_Cadences(Enregistrement.NUM_ELEMENT_TECHNIQUE, Enregistrement.COD_ELEMENT_TECHNIQUE);

         Enregistrement.Delete();
         return true;
      }
        
      public override bool Valider(ref int p_intCodeRetour)
      {
            // Wraps the by-reference code check so any change it makes to the code is written back
            // to the row.
            bool localControler_Code()
            {
                string tmp0 = Enregistrement.COD_ELEMENT_TECHNIQUE; var ret = claAppDonnee.Controler_Code(ref tmp0); Enregistrement.COD_ELEMENT_TECHNIQUE = tmp0; return ret;
            }
            // Reset first, so any failed check leaves the record unable to save.
            _blnValide = false;

            // Controle des valeurs obligatoires
            if(Enregistrement.NUM_ELEMENT_TECHNIQUE <= 0 | Enregistrement.NUM_ELEMENT_TECHNIQUE > 20)
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0277", "Le numéro '%1' n'est pas valide", Enregistrement.NUM_ELEMENT_TECHNIQUE.ToString());
               f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
               return false;
            }

            if(Enregistrement.COD_ELEMENT_TECHNIQUE.Trim().Length == 0)
            {
               _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0278", "Le nom de l'élément technique '%1' n'est pas renseigné", _oConfigElement.Enregistrement.LABEL_ELEMENT_TECHNIQUE);
               f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
               return false;
            }

         // Controle Code
         if(!localControler_Code())
         {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0219", "Le code n'est pas conforme.");
            return false;
         }

         if(Enregistrement.LIB_ELEMENT_TECHNIQUE.Trim().Length == 0)
         {
            _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0279", "L'identifiant unique de l'élément technique '%1' n'est pas renseigné", _oConfigElement.Enregistrement.LABEL_ELEMENT_TECHNIQUE);
            f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
         }

         //Controle Unicité (libelle & code)
         if(!Controle_Unicite(Enregistrement.COD_ELEMENT_TECHNIQUE, Enregistrement.LIB_ELEMENT_TECHNIQUE))
         {
            return false;
         }

         _blnValide = true;
         return true;
      }

   }
}
