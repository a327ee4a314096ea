/*
 * Lets the user pick a source type from plugin DLLs found next to the running executable. The
 * constructor points the combo at each item's Affichage text and Valeur payload, then fills it.
 * f_getSources loads each DLL and returns its public types that implement an interface named
 * ISource. f_Charger_Type_Source_Autre keeps the concrete ones derived from claSource,
 * instantiates each and lists only active ones, and the first entry is preselected. The Type
 * property reads the Type stored in the selected item. OK closes with DialogResult.OK, while
 * Annuler or Escape close with Cancel.
 */
using AppConnect.Sources;
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace WelvoMex
{
    public partial class frm_SelectionTypeSource : Form
    {
        public frm_SelectionTypeSource()
        {
            InitializeComponent();
            cbo_Type_Source.DisplayMember = "Affichage";
            cbo_Type_Source.ValueMember = "Valeur";
            f_Charger_Type_Source();
        }

        /// <summary>
        /// Computed on every read, so it reflects whichever item is selected at that moment.
        /// </summary>
        public Type Type
        {
            get
            {
                return f_getTypeSource();
            }
        }

        private Type f_getTypeSource()
        {
            cboItem objText = (cboItem)cbo_Type_Source.SelectedItem;
            return (Type)objText.Valeur;
        }
        private void f_Charger_Type_Source()
        {
            f_Charger_Type_Source_Autre();
            // Setting SelectedIndex to 0 on an empty combo would throw, so preselection only
            // happens when at least one source was found.
            if (cbo_Type_Source.Items.Count > 0)
            {
                cbo_Type_Source.SelectedIndex = 0;
            }
        }

        private void f_Charger_Type_Source_Autre()
        {
            // Only the executable's own folder is searched, not its subfolders.
            string[] fileEntries = Directory.GetFiles(Path.GetDirectoryName(Application.ExecutablePath), "*.dll");

            foreach (string strFile in fileEntries)
            {
                List<Type> tListeClasse = f_getSources(strFile);
                foreach (Type tClasse in tListeClasse)
                {
                    // Accepts a direct subclass or a grandchild of claSource, e.g. X : Y :
                    // claSource, but nothing deeper; abstract types are skipped because they
                    // cannot be instantiated.
                    if (tClasse.IsAbstract == false && (tClasse.BaseType == typeof(claSource) || (tClasse.BaseType != null && tClasse.BaseType.BaseType == typeof(claSource))))
                    {
                        // A type without a public parameterless constructor makes this throw, and
                        // nothing here catches it.
                        claSource tSource = (claSource)Activator.CreateInstance(tClasse);
                        if (tSource.EstActive)
                        {
                            // Stores the Type itself as the value, so f_getTypeSource can cast it
                            // back.
                            cboItem cbo = new cboItem(tSource.Source_ToString(), tClasse);
                            cbo_Type_Source.Items.Add(cbo);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns an empty list when the file cannot be loaded as an assembly or its types cannot
        /// be listed, so those DLLs are skipped.
        /// </summary>
        private List<Type> f_getSources(string p_strFilePath)
        {
            Assembly tAssembly;
            Type[] tabClasses = null;
            Type[] tabInterfaces = null;
            List<Type> tListeClasses = new List<Type>();

            // récupération de l'assembly
            try
            {
                tAssembly = Assembly.LoadFrom(p_strFilePath);
            }
            catch (Exception)
            {
                return tListeClasses;
            }

            // récupération des classes
            try
            {
                tabClasses = tAssembly.GetExportedTypes();
            }
            catch (Exception)
            {
                return tListeClasses;
            }

            foreach (Type tClasse in tabClasses)
            {
                // récupération des interfaces de la classe
                tabInterfaces = tClasse.GetInterfaces();
                // The interface is matched by simple name only, so an ISource in any namespace
                // qualifies.
                foreach (Type tInterface in tabInterfaces)
                {
                    // on recherche la classe qui implémente l'interface ISource
                    if (tInterface.Name == "ISource")
                        tListeClasses.Add(tClasse); // classe source correcte
                }
            }
            return tListeClasses;
        }

        private void btn_Valider_Click(object sender, EventArgs e)
        {
            // DialogResult is set before Close so ShowDialog returns it to the caller.
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btn_Annuler_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void frm_SelectionTypeSource_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is enabled on the form, so Escape reaches this handler even while the
            // combo has focus.
            if (e.KeyCode == Keys.Escape)
            {
                DialogResult = DialogResult.Cancel;
                Close();
            }
        }
    }
}
