using System;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;
namespace ObvaLio
{
    public partial class claAppExportDataListeParamTache
    {
        // fonction d'exportation des données sous forme open office

        bool f_OpenOffice_Export(byte p_TypeExport, String p_Fichier)
        {
            // liaison com ole c# en liaison dynamique
            object objServiceManager = null;
            object objDesktop = null;
            object objDocument = null;
            object objSheets = null;
            string strMess = "Export OpenOffice";
            bool bAppCreated = false;
            bool bLRetour = false;
            bool bShow = false;
            bool bLError = false;

            // Etape de déclenchement de l'export
            _Phase_Tableur = "Init";
            if (!f_Fire_StepEvent(5,_ExportStartStepMessage))
            {
                bLError = true;
                // Cancelling at the start returns true without an error message, and since no
                // object exists yet, there is nothing to release.
                return true;
            }
            // Dimensionnement des tables de travail
            if (!f_Definir_Tables_Travail()) { return false; }

            // The wait cursor is put back at line 51 if startup fails, otherwise in the finally
            // block.
            Cursor.Current = Cursors.WaitCursor; // icone sablier

            // crée le service Manager
            _Phase_Tableur = "Create ServiceManager";
            try
            {
                // An unregistered ProgID makes CreateInstance throw, and the catch below reports
                // that OpenOffice failed to start.
                objServiceManager = Activator.CreateInstance(Type.GetTypeFromProgID("com.sun.star.ServiceManager"));
                bAppCreated = true;
            }
            catch
            {
                objServiceManager = null;
                Cursor.Current = Cursors.Default; // icone normal
                _strError = "OpenOffice has failed to start";
                if (MessageErreur != null) { MessageErreur(ref _strError, strMess); }
                return false;
            }

            // exploite le service manager
            try
            {
                // crée un desktop
                _Phase_Tableur = "Create Desktop";
                objDesktop = ((dynamic)objServiceManager).createInstance("com.sun.star.frame.Desktop");

                // crée les arguments du document
                _Phase_Tableur = "Add Book";
                object[] aDocArgs = new object[1];
                // The document is opened hidden so the user doesn't see it while it is being
                // filled. Type 0 makes it visible afterwards.
                aDocArgs[0] = ((dynamic)objServiceManager).Bridge_GetStruct("com.sun.star.beans.PropertyValue");
                ((dynamic)aDocArgs[0]).Name = "Hidden";    // argument caché
                ((dynamic)aDocArgs[0]).value = true;

                // ouvre un document à partir des arguments
                // blank sheet pour créer une nouvelle feuille sans toucher aux formulaires ni au views
                objDocument = ((dynamic)objDesktop).loadComponentFromURL("private:factory/scalc", "_blank", 0, aDocArgs);
                // The new empty workbook always has a first sheet at index 0.
                objSheets = ((dynamic)objDocument).getSheets().getByIndex(0);
                ((dynamic)objSheets).Name = "Export";
                // verrouille l'affichage pendant le remplissage
                ((dynamic)objDocument).LockControllers();

                // Type 0 fills the sheet and leaves it open for the user. Type 1 fills the sheet and
                // saves the document. Any other value fills nothing, saves nothing and closes the document.
                switch (p_TypeExport)
                {
                    case 0:
                        if (!f_OpenOffice_Sheet(objServiceManager, objDocument, objSheets))
                        {
                            bLError = true; // pour apppeller la libération
                            // The finally block sees bLError and closes the document and the
                            // desktop, so the caller gets true with nothing left open.
                            return true; // on renvoi true car le fichier sortie est déjà fermé
                        }
                        bShow = true; // pour afficher openoffice à la fin
                        break;
                    // c'est moins bien que le excel : pas de freeze panes et largeur de colonnes pb
                    case 1: // fichier
                        if (!f_OpenOffice_Sheet(objServiceManager, objDocument, objSheets))
                        {
                            bLError = true; // pour apppeller la libération
                            return true; // on renvoi true car le fichier sortie est déjà fermé
                        }
                        bLRetour = true; // pour fermer le doc OP à la fin
                        break;
                    default:
                        break;
                }

                // sauvegarde le document si on veut le sauver en fichier
                if ((bLRetour) && !String.IsNullOrEmpty(p_Fichier))
                {
                    _Phase_Tableur = "Save File";
                    // The progress bar is set to 95 percent before the write, and the user can
                    // still cancel here.
                    if (!f_Fire_StepEvent(95,_ExportWriteStepMessage))
                    {
                        bLError = true; // pour apppeller la libération
                        return true; // on renvoi true car le fichier sortie est déjà fermé
                    }
                    // supprime le fichier cible si il y en avait un
                    if (File.Exists(p_Fichier)) { File.Delete(p_Fichier); }
                    ((dynamic)objDocument).SaveAs(p_Fichier);
                }

                // The finally block still runs, then shows the document or closes it depending on
                // the flags.
                return true;
            }
            catch
            {
                // The current phase is added to the message to show which step failed.
                _strError = "Internal Error : Export OpenOffice" + Environment.NewLine + "-->" + _Phase_Tableur;
                if (MessageErreur != null) { MessageErreur(ref _strError, strMess); }
                return false;
            }
            finally
            {
                // Closing errors are swallowed so the COM releases and the cursor reset below
                // always run.
                try
                {
                    if (bLError == true)
                    {
                        ((dynamic)objDocument).close();
                        // Terminate is called only when this method started the service manager
                        // itself.
                        if (bAppCreated)
                        {
                            ((dynamic)objDesktop).Terminate();
                        }
                        else
                        {
                            ((dynamic)objDocument).getCurrentController.getFrame.getContainerWindow.setVisible(true);
                            ((dynamic)objDocument).UnlockControllers();
                        }
                    }
                    else if (bShow == true)
                    {
                        // on laisse l'application ouverte pour travailler à partir du tableau généré
                        // mais un seul document
                        _Phase_Tableur = "Show Application";
                        ((dynamic)objDocument).getCurrentController.getFrame.getContainerWindow.setVisible(true);
                       // libère les verrous
                        ((dynamic)objDocument).UnlockControllers();
                    }
                    else
                    {
                        ((dynamic)objDocument).close();
                        // Only type 1 and unknown types reach here; the hidden document is closed
                        // after any save.
                        if (bAppCreated) {  ((dynamic)objDesktop).Terminate(); }
                    }
                }
                catch { }
                // Released from the innermost object out to the service manager, which owns the
                // others.
                if (objSheets != null) { Marshal.ReleaseComObject(objSheets); objSheets = null; }
                if (objDocument != null) { Marshal.ReleaseComObject(objDocument); objDocument = null; }
                if (objDesktop != null) { Marshal.ReleaseComObject(objDesktop); objDesktop = null; }
                if (objServiceManager != null) { Marshal.ReleaseComObject(objServiceManager); objServiceManager = null; }
                Cursor.Current = Cursors.Default; // icone normal
            }
        }

    }
}
