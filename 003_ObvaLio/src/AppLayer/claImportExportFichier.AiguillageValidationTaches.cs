/*
 * Sends one imported task element to the create, modify, create-or-modify, plan-modify or delete
 * validator named by the action code in its third object, after storing the current file name and
 * the code's suffix flags in shared fields.
 */
using System;
using System.IO.Compression;
using System.Runtime.ConstrainedExecution;
using System.Security.Cryptography.X509Certificates;
using System.Security.Policy;
using System.Security.Principal;
using System.Security.Permissions;
using System.Windows.Forms;
using ClosedXML.Excel;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        private bool f_validerTaches(claImportExportFichier.strListElementImport p_Element)
        {
            // Null and empty names compare equal here, so the field is only reassigned when the
            // file actually changes.
            if ((_strdernierFichierTache ?? "") != (p_Element.NomFichier ?? ""))
                _strdernierFichierTache = p_Element.NomFichier;

            // Both flags are reset on every element, so a suffix never carries over;
            // "M-PLAN-NOWARNING" gives _noError false and _noWarning true.
            _noError = (p_Element.listObjets[2].ToString().EndsWith("-NOERROR"));
            _noWarning = (p_Element.listObjets[2].ToString().EndsWith("-NOWARNING"));

            // Codes matching no case, or a non-string object, validate nothing.
            switch (p_Element.listObjets[2] as string)
            {
                case "C":
                case "C-NOERROR":
                case "C-NOWARNING":
                    f_validerCreationTache(p_Element);
                    break;
                case "M":
                case "M-NOERROR":
                case "M-NOWARNING":
                    f_validerModification_Tache(p_Element, false, false);
                    break;
                case "CM":
                case "CM-NOERROR":
                case "CM-NOWARNING":
                    f_validerCreationModification_Tache(p_Element);
                    break;
                case "M-PLAN":
                case "M-PLAN-NOERROR":
                case "M-PLAN-NOWARNING":
                    f_validerModification_Tache(p_Element, true, false);
                    break;
                case "S":
                case "S-NOERROR":
                case "S-NOWARNING":
                    f_validerSuppression_Tache(p_Element);
                    break;
            }
            // True is returned whatever the chosen validator found.
            return true;
        }
    }
}
