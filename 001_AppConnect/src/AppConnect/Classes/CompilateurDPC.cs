/*
 * Collects user-written method bodies of several kinds (row, source, configuration, Gamme and
 * Lien), gives each a fixed parameter list and compiles them all into one in-memory class through
 * the inherited ObvaLio compiler, then runs them by ID. The AjouteMethode* calls register a
 * claMethodeCalcul in _ocolMethodes with a unique function name and a generated ID. Compile then
 * adds every active method to the base compiler, builds the assembly, creates one instance of
 * AppConnect.Methodes.claMethodes and binds a typed delegate to each method. ExecuteMethode
 * unpacks an object array into that delegate's arguments and turns a missing delegate or a thrown
 * exception into false or null, logging messages per method ID. Methods must be added before
 * compiling, and rebuilding goes through ReCompile because Compile does not empty its delegate and
 * type tables.
 */
using Microsoft.CSharp;
using System;
using System.CodeDom;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;

namespace AppConnect.Classes
{
    /// <summary>
    /// Builds on the base compiler's AjouteFonction, Compile, Errors and error-state fields, and
    /// adds the registry of methods, their bound delegates and per-method error lists.
    /// </summary>
    public class CompilateurDPC : ObvaLio.claCompilateur
    {
        #region déclaration des delegue
        /// <summary>
        /// Each delegate's parameters mirror, in the same order, one GetParametres_* dictionary, so
        /// Delegate.CreateDelegate can bind the compiled method to it; if the signatures differ,
        /// CreateDelegate throws and Compile records the message in ListeErreursByMethode.
        /// </summary>
        private delegate bool dFoncConfiguration(claEnvironnement Envir, claConfiguration Config, bool Retour);
        private delegate bool dFoncGamme(claEnvironnement Envir, claConfiguration Config, DataTable Row, bool Retour);
        /// <summary>
        /// Only read by the Globale branch of ExecuteMethode; Compile creates no delegate of this
        /// type.
        /// </summary>
        private delegate object dFoncGlobal(claEnvironnement Envir, bool Retour);
        private delegate bool dFoncLien(claEnvironnement Envir, AppConnect.Sources.claSource Source, WelvoMex.Classes.claListeGamme Gamme, DataRow Row, string IDERP, List<string> lstLiens, List<int> lstDurees, bool Retour);
        private delegate bool dFoncSource(claEnvironnement Envir, AppConnect.Sources.claSource Source, bool Retour);
        /// <summary>
        /// Row functions get one delegate per return type because CreateDelegate only accepts a
        /// different return type when both are reference types; a compiled method returning int
        /// cannot bind to an object-returning delegate, so each supported TypeCode has its own
        /// delegate and other codes use this one.
        /// </summary>
        private delegate object dRowFonction(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate bool dRowFonctionBln(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate decimal dRowFonctionDec(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate DateTime dRowFonctionDte(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate short dRowFonctionInt(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate int dRowFonctionInt32(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate long dRowFonctionInt64(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate ushort dRowFonctionUInt(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate uint dRowFonctionUInt32(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        private delegate ulong dRowFonctionUInt64(claEnvironnement Envir, AppConnect.Sources.claSource Source, DataRow row, object Valeur);
        #endregion

        /// <summary>
        /// Registry of methods keyed by claMethodeCalcul.ID; it is the single source for
        /// compilation, label and name lookups and ID generation, and it survives ReCompile.
        /// </summary>
        Dictionary<int, claMethodeCalcul> _ocolMethodes;

        public Dictionary<int, claMethodeCalcul> Methodes { get { return _ocolMethodes; } }
        /// <summary>
        /// Exposes the base-class table keyed by the integer value of eTypeMethodeCalcul, not by
        /// method ID; ExecuteMethode sets an entry to true the first time any method of that type
        /// throws.
        /// </summary>
        public Dictionary<int, bool> ErreursSurMethode { get { return _oErreurExecutionByTypeMethodes; } }


        /// <summary>
        /// Instance of the compiled claMethodes class; every delegate in _oDelegates is bound to
        /// it, so a new one is created on each successful Compile.
        /// </summary>
        private object _oDynamique;
        /// <summary>
        /// Method ID to bound delegate; an entry can hold null for categories Compile does not
        /// bind, such as Inconnu and Globale.
        /// </summary>
        private Dictionary<int, Delegate> _oDelegates;
        /// <summary>
        /// Method ID to category, filled alongside _oDelegates by Compile; ExecuteMethode reads the
        /// category from here, so a method not bound by the last compile is treated as Inconnu.
        /// </summary>
        private Dictionary<int, eTypeMethodeCalcul> _oTypesMethodes;

        /// <summary>
        /// Error messages per method ID, coming from delegate binding in Compile and from
        /// exceptions in ExecuteMethode; they accumulate across calls and compiles until
        /// Efface_Erreurs or Efface_Toutes_Erreurs removes them.
        /// </summary>
        private Dictionary<int, List<string>> _oListeErreurs_ByMethodes;
        public Dictionary<int, List<string>> ListeErreursByMethode { get { return _oListeErreurs_ByMethodes; } }


        #region constructeur et destructeur
        /// <summary>
        /// Creates the empty tables, then registers the namespace, imports and target class with
        /// the base compiler, so a new instance is ready for the AjouteMethode* calls followed by
        /// Compile.
        /// </summary>
        public CompilateurDPC()
        {
            _ocolMethodes = new Dictionary<int, claMethodeCalcul>();
            _oDelegates = new Dictionary<int, Delegate>();
            _oTypesMethodes = new Dictionary<int, eTypeMethodeCalcul>();
            _oListeErreurs_ByMethodes = new Dictionary<int, List<string>>();
           
            f_Initialise();
        }
        ~CompilateurDPC()
        {
        }
        #endregion

        #region Initialisations
        /// <summary>
        /// Declares the generated namespace AppConnect.Methodes and the imports that user bodies
        /// can rely on, then the class claMethodes deriving from BaseMethodes; Compile passes the
        /// class name to AjouteFonction and the full name to CreateInstance, so these strings must
        /// change together.
        /// </summary>
        private void f_Initialise()
        {
            base.AjouteNamespace("AppConnect.Methodes");
            base.AjouteImportsStandard();
            base.AjouteImport("System.Data", "");
            base.AjouteImport(@"AppConnect.Classes", "");
            base.AjouteImport("AppConnect.Sources", "");
            base.AjouteImport("WelvoMex.Classes", "");

            
            base.AjouteClasse("claMethodes", "AppConnect.Methodes", typeof(Classes.BaseMethodes), null);
        }
        #endregion

        #region surcharge des méthodes de super classe
        /// <summary>
        /// Empties the delegate and type tables, releases and resets the base compiler state,
        /// registers namespace and class again, then compiles every method in _ocolMethodes. The
        /// reset is needed because Compile fills _oDelegates and _oTypesMethodes with Add, which
        /// throws on an ID already present. Error lists in _oListeErreurs_ByMethodes are kept.
        /// </summary>
        public override System.Reflection.Assembly ReCompile()
        {

            _oDelegates.Clear();
            _oTypesMethodes.Clear();

            base.f_LibereRessource();
            base.f_Initialise_Variables();

            f_Initialise();

            return Compile();
        }

        /// <summary>
        /// Emits all active methods, compiles them, and binds delegates; returns the assembly, or
        /// null when the base compiler returns nothing, reports any error, or an exception escapes.
        /// </summary>
        public override System.Reflection.Assembly Compile()
        {

            Dictionary<string, Type> Parametres = new Dictionary<string, Type>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            Type TypeRetour = null;
            string MyAssemblyLocation;
            try
            {
                // Cleared first so that a failed compile leaves no earlier assembly in _oAssembly.
                _oAssembly = null;

                // Only active methods are emitted, and Inconnu and Globale methods are skipped, so
                // those have no generated code.
                foreach (claMethodeCalcul ocur in _ocolMethodes.Values)
                {
                    if (ocur.Actif == true)
                    {
                        switch (ocur.Type)
                        {
                            case eTypeMethodeCalcul.Inconnu:
                                break;
                            case eTypeMethodeCalcul.Globale:
                                break;
                            // Row functions are the only kind whose return type comes from the
                            // method itself; for example Type_Retour Decimal emits a method
                            // returning System.Decimal, while every other kind returns bool.
                            case eTypeMethodeCalcul.Row_Function:

                                Parametres = GetParametres_FonctionRow();
                                TypeRetour = f_GetType_From_TypeCode(ocur.Type_Retour);

                                // The function is placed in the class named "claMethodes", the
                                // name declared in f_Initialise; the modes dictionary is a fresh
                                // empty one for each call.
                                base.AjouteFonction(ocur.Nom_Fonction, Parametres, new Dictionary<string, bool>(), Arguments, TypeRetour, ocur.Code, "claMethodes");

                                break;
                            case eTypeMethodeCalcul.Source_Traitement:

                                Parametres = GetParametres_FonctionSource();
                                TypeRetour = f_GetType_From_TypeCode(System.TypeCode.Boolean);

                                base.AjouteFonction(ocur.Nom_Fonction, Parametres, new Dictionary<string, bool>(), Arguments, TypeRetour, ocur.Code, "claMethodes");

                                break;
                            case eTypeMethodeCalcul.Configuration_Traitement:

                                Parametres = GetParametres_FonctionConfiguration();
                                TypeRetour = f_GetType_From_TypeCode(System.TypeCode.Boolean);

                                base.AjouteFonction(ocur.Nom_Fonction, Parametres, new Dictionary<string, bool>(), Arguments, TypeRetour, ocur.Code, "claMethodes");

                                break;
                            case eTypeMethodeCalcul.Gamme:

                                Parametres = GetParametres_FonctionGamme();
                                TypeRetour = f_GetType_From_TypeCode(System.TypeCode.Boolean);

                                base.AjouteFonction(ocur.Nom_Fonction, Parametres, new Dictionary<string, bool>(), Arguments, TypeRetour, ocur.Code, "claMethodes");

                                break;
                            case eTypeMethodeCalcul.Lien:

                                Parametres = GetParametres_FonctionLien();
                                TypeRetour = f_GetType_From_TypeCode(System.TypeCode.Boolean);

                                base.AjouteFonction(ocur.Nom_Fonction, Parametres, new Dictionary<string, bool>(), Arguments, TypeRetour, ocur.Code, "claMethodes");

                                break;
                            default:
                                break;
                        }
                    }
                }
                

                #region Résultat de la compilation
                // AppConnect.dll and ObvaLio.dll are resolved in the folder of this assembly's own
                // file, so they must sit beside it; the other references are given by file name
                // only.
                MyAssemblyLocation = typeof(CompilateurDPC).Assembly.Location;
                MyAssemblyLocation = System.IO.Path.GetDirectoryName(MyAssemblyLocation);
                _oAssembly = base.Compile("System.dll", "System.Data.dll", "System.Core.dll",
                    "ClosedXML.dll", "System.ServiceProcess.dll", "Microsoft.CSharp.dll", "System.Xml.dll",
                    System.IO.Path.Combine(MyAssemblyLocation, "AppConnect.dll"),
                    System.IO.Path.Combine(MyAssemblyLocation, "ObvaLio.dll"));

                // Any reported error counts as failure, even when an assembly object was produced.
                if (_oAssembly == null || base.Errors.Count > 0)
                    return null;

                // A single instance holds all compiled methods, and every delegate below is bound
                // to it.
                _oDynamique = _oAssembly.CreateInstance("AppConnect.Methodes.claMethodes");

                #region Aufffectation des delegate sur la méthode
                // GetMethods returns public methods including those inherited from BaseMethodes
                // and object; only a method whose name equals an active method's Nom_Fonction is
                // bound, which is why ValideNomMethode keeps names unique.
                foreach (MethodInfo mi in _oDynamique.GetType().GetMethods())
                {
                    Delegate Deleg = null;
                    foreach (claMethodeCalcul ocur in _ocolMethodes.Values)
                    {
                        if ((ocur.Actif == true) && (ocur.Nom_Fonction == mi.Name))
                        {

                            try
                            {
                                // The delegate is chosen by category and, for row functions, by
                                // Type_Retour, so it matches the signature emitted above; for
                                // example a Row method with Int32 emits int (Envir, Source, Row,
                                // Valeur), which binds to dRowFonctionInt32.
                                switch (ocur.Type)
                                {
                                    case eTypeMethodeCalcul.Row_Function:
                                        switch (ocur.Type_Retour)
                                        {

                                            case TypeCode.DateTime:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionDte), _oDynamique, mi);
                                                break;

                                            case TypeCode.Boolean:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionBln), _oDynamique, mi);
                                                break;

                                            case TypeCode.Decimal:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionDec), _oDynamique, mi);
                                                break;

                                            case TypeCode.Int16:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionInt), _oDynamique, mi);
                                                break;

                                            case TypeCode.Int32:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionInt32), _oDynamique, mi);
                                                break;

                                            case TypeCode.Int64:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionInt64), _oDynamique, mi);
                                                break;

                                            case TypeCode.UInt16:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionUInt), _oDynamique, mi);
                                                break;

                                            case TypeCode.UInt32:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionUInt32), _oDynamique, mi);
                                                break;

                                            case TypeCode.UInt64:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonctionUInt64), _oDynamique, mi);
                                                break;

                                            // Codes without a dedicated delegate, such as String,
                                            // Double or Object, use dRowFonction; binding to its
                                            // object return works for reference-type returns like
                                            // String, while a value-type return like Double makes
                                            // CreateDelegate throw and the message is logged
                                            // below.
                                            default:
                                                Deleg = Delegate.CreateDelegate(typeof(dRowFonction), _oDynamique, mi);
                                                break;
                                        }
                                        break;
                                    case eTypeMethodeCalcul.Source_Traitement:
                                        Deleg = Delegate.CreateDelegate(typeof(dFoncSource), _oDynamique, mi);
                                        break;
                                    case eTypeMethodeCalcul.Configuration_Traitement:
                                        Deleg = Delegate.CreateDelegate(typeof(dFoncConfiguration), _oDynamique, mi);
                                        break;
                                    case eTypeMethodeCalcul.Gamme:
                                        Deleg = Delegate.CreateDelegate(typeof(dFoncGamme), _oDynamique, mi);
                                        break;
                                    case eTypeMethodeCalcul.Lien:
                                        Deleg = Delegate.CreateDelegate(typeof(dFoncLien), _oDynamique, mi);
                                        break;
                                    case eTypeMethodeCalcul.Inconnu:
                                        break;
                                    case eTypeMethodeCalcul.Globale:
                                        break;
                                    default:
                                        break;
                                }
                                // Also reached with Deleg still null for Inconnu and Globale, and
                                // that null is stored under the ID.
                                _oDelegates.Add(ocur.ID, Deleg);
                            }
                            catch(Exception ex)
                            {
                                // A binding failure does not stop the compile: the message goes
                                // into the method's own list and the method gets no delegate, so
                                // ExecuteMethode returns its fallback value for it.
                                if (_oListeErreurs_ByMethodes.ContainsKey(ocur.ID) == false)
                                    _oListeErreurs_ByMethodes.Add(ocur.ID, new List<string>());

                                _oListeErreurs_ByMethodes[ocur.ID].Add(ex.Message);
                            }
                            // Recorded whether binding succeeded or not, outside the inner try; an
                            // ID already present makes this Add throw to the outer catch, so
                            // Compile returns null.
                            _oTypesMethodes.Add(ocur.ID, ocur.Type);
                            // Stops at the first match, so each compiled method is bound to at
                            // most one registered method.
                            break;
                        }
                    }
                }
                #endregion

                #endregion
            }
            catch (Exception)
            {
                // Any unexpected exception makes Compile return null; delegates and types added
                // before it stay in their tables.
                return null;
            }
            return _oAssembly;
        }
        /// <summary>
        /// Expected p_oArray layout by category: Globale [Envir, Retour]; Row [Envir, Source, Row,
        /// slot]; Configuration [Envir, Config, Retour]; Source [Envir, Source, Retour]; Gamme
        /// [Envir, Config, DataTable, slot]; Lien [Envir, Source, Gamme, Row, IDERP, Liens, Durees,
        /// slot]. The array is only read, never reassigned.
        /// </summary>
        public override object ExecuteMethode(int p_Id, ref object[] p_oArray)
        {
            object oResultat = null;
            Delegate oDeleg = null;
            eTypeMethodeCalcul Type = eTypeMethodeCalcul.Inconnu;
            claMethodeCalcul oMethode = null;

            // Reset so that the last-error state describes only this call.
            _blnLastMethodeInError = false;
            _strLastMethodeErreurText = string.Empty;


            try
            {
                // oValues has the same length as p_oArray; if the caller passes fewer slots than
                // the category uses, an IndexOutOfRangeException is caught below and logged as an
                // execution error.
                object[] oValues = (object[])Array.CreateInstance(typeof(object), p_oArray.Length);
                // An unknown ID throws KeyNotFoundException; it is caught with Type still Inconnu,
                // so the result is null, the error is flagged under Inconnu's key and no
                // per-method list is touched because oMethode is null.
                oMethode = Methodes[p_Id];
                // If the last compile did not record this ID, Type stays Inconnu and the default
                // branches below apply.
                _oTypesMethodes.TryGetValue(p_Id, out Type);

                if (_oDelegates.TryGetValue(p_Id, out oDeleg))
                {
                    switch (Type)
                    {
                        case eTypeMethodeCalcul.Globale:
                            oValues[0] = p_oArray[0];
                            oValues[1] = p_oArray[1];

                            oResultat = ((dFoncGlobal)oDeleg).Invoke((claEnvironnement)oValues[0], (bool)oValues[1]);
                            break;
                        case eTypeMethodeCalcul.Row_Function:
                            oValues[0] = p_oArray[0];
                            oValues[1] = p_oArray[1];
                            oValues[2] = p_oArray[2];
                            // Valeur is always a fresh object, not taken from the caller, even
                            // when p_oArray has a fourth element.
                            oValues[3] = new object();

                            // This switch must map Type_Retour to delegates exactly as Compile
                            // did, otherwise the delegate cast throws InvalidCastException; each
                            // typed result is then boxed into oResultat.
                            switch (oMethode.Type_Retour)
                            {
                                case TypeCode.DateTime:
                                    oResultat = (DateTime)((dRowFonctionDte)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.Boolean:
                                    oResultat = (bool)((dRowFonctionBln)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.Decimal:
                                    oResultat = (decimal)((dRowFonctionDec)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.Int16:
                                    oResultat = (short)((dRowFonctionInt)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.Int32:
                                    oResultat = (int)((dRowFonctionInt32)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.Int64:
                                    oResultat = (long)((dRowFonctionInt64)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.UInt16:
                                    oResultat = (ushort)((dRowFonctionUInt)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.UInt32:
                                    oResultat = (uint)((dRowFonctionUInt32)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                case TypeCode.UInt64:
                                    oResultat = (ulong)((dRowFonctionUInt64)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                                default:
                                    oResultat = ((dRowFonction)oDeleg).Invoke(
                                        (claEnvironnement)oValues[0],
                                        (AppConnect.Sources.claSource)oValues[1],
                                        (DataRow)oValues[2],
                                        (object)oValues[3]);
                                    break;
                            }
                            break;
                        case eTypeMethodeCalcul.Configuration_Traitement:
                            oValues[0] = p_oArray[0];
                            oValues[1] = p_oArray[1];
                            oValues[2] = p_oArray[2];

                            // Retour is taken from the caller here, unlike Gamme and Lien where it
                            // is forced to false.
                            oResultat = ((dFoncConfiguration)oDeleg).Invoke(
                                (claEnvironnement)oValues[0],
                                (claConfiguration)oValues[1],
                                (bool)oValues[2]);
                            break;
                        case eTypeMethodeCalcul.Source_Traitement:
                            oValues[0] = p_oArray[0];
                            oValues[1] = p_oArray[1];
                            oValues[2] = p_oArray[2];

                            oResultat = ((dFoncSource)oDeleg).Invoke(
                                (claEnvironnement)oValues[0],
                                (AppConnect.Sources.claSource)oValues[1],
                                (bool)oValues[2]);
                            break;
                        case eTypeMethodeCalcul.Gamme:
                            oValues[0] = p_oArray[0];
                            oValues[1] = p_oArray[1];
                            oValues[2] = p_oArray[2];
                            // Retour is forced to false; p_oArray still needs at least four slots
                            // because oValues is sized from it and index 3 is written.
                            oValues[3] = false;

                            oResultat = ((dFoncGamme)oDeleg).Invoke(
                                (claEnvironnement)oValues[0],
                                (claConfiguration)oValues[1],
                                (DataTable)oValues[2],
                                (bool)oValues[3]);
                            break;
                        case eTypeMethodeCalcul.Lien:
                            oValues[0] = p_oArray[0];
                            oValues[1] = p_oArray[1];
                            oValues[2] = p_oArray[2];
                            oValues[3] = p_oArray[3];
                            oValues[4] = p_oArray[4];
                            oValues[5] = p_oArray[5];
                            oValues[6] = p_oArray[6];
                            // Retour is forced to false; p_oArray needs eight slots for the same
                            // reason, even though only the first seven are read.
                            oValues[7] = false;

                            oResultat = ((dFoncLien)oDeleg).Invoke(
                                (claEnvironnement)oValues[0],
                                (AppConnect.Sources.claSource)oValues[1],
                                (WelvoMex.Classes.claListeGamme)oValues[2],
                                (DataRow)oValues[3],
                                (string)oValues[4],
                                (List<string>)oValues[5],
                                (List<int>)oValues[6],
                                (bool)oValues[7]);
                            break;
                        default:
                            oResultat = null;
                            break;
                    }
                }
                else
                {
                    // No delegate bound: the boolean categories return false and row or unknown
                    // methods return null, giving callers a neutral "not run" value.
                    switch (Type)
                    {
                        case eTypeMethodeCalcul.Globale:
                            oResultat = false;
                            break;
                        case eTypeMethodeCalcul.Row_Function:
                            oResultat = null;
                            break;
                        case eTypeMethodeCalcul.Configuration_Traitement:
                            oResultat = false;
                            break;
                        case eTypeMethodeCalcul.Source_Traitement:
                            oResultat = false;
                            break;
                        case eTypeMethodeCalcul.Gamme:
                            oResultat = false;
                            break;
                        case eTypeMethodeCalcul.Lien:
                            oResultat = false;
                            break;
                        default:
                            oResultat = null;
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                // Exposes the failure to callers that check the last-method error state after the
                // call.
                _blnLastMethodeInError = true;
                _strLastMethodeErreurText = ex.Message;

                // Flagged once per category, keyed by the enum's integer value; later failures of
                // the same category leave the entry as is.
                if (_oErreurExecutionByTypeMethodes.ContainsKey((int)Type) == false)
                    _oErreurExecutionByTypeMethodes.Add((int)Type, true);

                if (oMethode != null)
                {
                    if (_oListeErreurs_ByMethodes.ContainsKey(oMethode.ID) == false)
                        _oListeErreurs_ByMethodes.Add(oMethode.ID, new List<string>());

                    _oListeErreurs_ByMethodes[oMethode.ID].Add(ex.Message);
                }

                // Boolean categories return false after a failure; Row and Globale keep null
                // because the failed Invoke never assigned oResultat.
                if (Type == eTypeMethodeCalcul.Configuration_Traitement
                    || Type == eTypeMethodeCalcul.Source_Traitement
                    || Type == eTypeMethodeCalcul.Gamme
                    || Type == eTypeMethodeCalcul.Lien)
                    oResultat = false;
            }

            return oResultat;
        }
        /// <summary>
        /// Méthode d'execution de méthode calcul
        /// </summary>
        public override object ExecuteMethode(string p_Nom, ref object[] p_oArray)
        {
            // Looks the method up by its Libelle (first match), not by Nom_Fonction; an unknown
            // label returns null without changing the last-error state.
            object oRetour = null;
            int ID = -1;

            ID = f_FindBy_Libelle(p_Nom);

            if (ID >= 0)
            {
                return ExecuteMethode(ID, ref p_oArray);
            }
            return oRetour;
        }
        #endregion

        #region Ajout de Fonction
        /// <summary>
        /// Adds a prebuilt method and silently ignores it when its Libelle or its ID is already
        /// registered; its ID, Nom_Fonction and Code are kept as given, so the caller must make
        /// them fit the generated signature and unique names.
        /// </summary>
        protected internal void AjouteMethode(claMethodeCalcul p_Meth)
        {
            if (Methode_Existe(p_Meth.Libelle) == false)
            {
                if (!_ocolMethodes.ContainsKey(p_Meth.ID))
                    _ocolMethodes.Add(p_Meth.ID, p_Meth);
            }
        }

        #region Méthode de Type Row

        /// <summary>
        /// Names and order define the emitted row signature, must match the dRowFonction* delegates
        /// and ExecuteMethode's argument order, and are the names user code refers to.
        /// </summary>
        public static Dictionary<string, Type> GetParametres_FonctionRow()
        {
            Dictionary<string, Type> plstParametres = new Dictionary<string, Type>();

            plstParametres.Add("Envir", typeof(claEnvironnement));
            plstParametres.Add("Source", typeof(AppConnect.Sources.claSource));
            plstParametres.Add("Row", typeof(DataRow));
            plstParametres.Add("Valeur", typeof(object));
            return plstParametres;
        }

        /// <summary>
        /// Ajoute une méthode Row.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la Valeur.</param>
        /// <param name="p_strCode">Code source de la méthode.</param>
        /// <param name="p_TypeRetour">Type de retour de la méthode.</param>
        public bool AjouteMethodeRow(string p_strLibelle, string p_strCode, System.TypeCode p_TypeRetour)
        {
            Dictionary<string, Type> Parametres = new Dictionary<string, Type>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            claMethodeCalcul oMeth = new claMethodeCalcul();
            string CodeEntour = string.Empty;
            Type TypeRetour = null;

            // A label already registered makes the call return false; labels are compared exactly
            // and case-sensitively.
            if (f_FindBy_Libelle(p_strLibelle) >= 0)
                return false;

            // Builds a unique function name from the label; for example "Prix HT" gives
            // "Methode_Prix_HT".
            string strNom = ValideNomMethode(p_strLibelle);
            oMeth.Libelle = p_strLibelle;
            oMeth.Nom_Fonction = strNom;
            oMeth.Type = eTypeMethodeCalcul.Row_Function;
            oMeth.Type_Retour = p_TypeRetour;

            // A blank body gets "return null;" first, so the method returns null at once; the
            // declarations that follow are always emitted before the user's code, so IntTemp and
            // DateTemp are taken and a body declaring them again fails to compile.
            if (String.IsNullOrWhiteSpace(p_strCode))
                CodeEntour = "return null;" + Environment.NewLine;
            CodeEntour = CodeEntour + "int IntTemp = 0;" + Environment.NewLine;
            CodeEntour = CodeEntour + "DateTime DateTemp;" + Environment.NewLine;


            CodeEntour += p_strCode;
            oMeth.Code = CodeEntour;
            // One more than the highest existing ID, so it cannot clash with a registered method.
            oMeth.ID = f_GetNextID_Fonction();

            Parametres = GetParametres_FonctionRow();
            TypeRetour = f_GetType_From_TypeCode(p_TypeRetour);
            // The method is only registered here; Compile or ReCompile must run before
            // ExecuteMethode can reach it.
            _ocolMethodes.Add(oMeth.ID, oMeth);

            return true;
        }

        #endregion

        /// <summary>
        /// Configuration signature (Envir, Config, Retour); must match dFoncConfiguration and the
        /// argument order in ExecuteMethode.
        /// </summary>
        public static Dictionary<string, Type> GetParametres_FonctionConfiguration()
        {
            Dictionary<string, Type> plstParametres = new Dictionary<string, Type>();

            plstParametres.Add("Envir", typeof(claEnvironnement));
            plstParametres.Add("Config", typeof(claConfiguration));
            plstParametres.Add("Retour", typeof(bool));
            return plstParametres;
        }

        /// <summary>
        /// Ajoute une méthode de traitement de configuration.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la Valeur.</param>
        /// <param name="p_strCode">Code source de la méthode.</param>
        public bool AjouteMethodeConfiguration(string p_strLibelle, string p_strCode)
        {
            Dictionary<string, Type> Parametres = new Dictionary<string, Type>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            claMethodeCalcul oMeth = new claMethodeCalcul();
            string CodeEntour = string.Empty;

            if (f_FindBy_Libelle(p_strLibelle) >= 0)
                return false;

            string strNom = ValideNomMethode(p_strLibelle);
            oMeth.Libelle = p_strLibelle;
            oMeth.Nom_Fonction = strNom;
            oMeth.Type = eTypeMethodeCalcul.Configuration_Traitement;
            // Unlike the other kinds, IntTemp is declared only when the body is blank, so a
            // non-blank configuration body starts directly with the user's code.
            if (String.IsNullOrWhiteSpace(p_strCode))
            {
                CodeEntour = "return false;" + Environment.NewLine;
                CodeEntour += "int IntTemp = 0;" + Environment.NewLine;
            }

            CodeEntour += p_strCode;
            oMeth.Code = CodeEntour;
            oMeth.ID = f_GetNextID_Fonction();

            Parametres = GetParametres_FonctionConfiguration();

            _ocolMethodes.Add(oMeth.ID, oMeth);

            return true;
        }

        /// <summary>
        /// Source signature (Envir, Source, Retour); must match dFoncSource and the argument order
        /// in ExecuteMethode.
        /// </summary>
        public static Dictionary<string, Type> GetParametres_FonctionSource()
        {
            Dictionary<string, Type> plstParametres = new Dictionary<string, Type>();

            plstParametres.Add("Envir", typeof(claEnvironnement));
            plstParametres.Add("Source", typeof(AppConnect.Sources.claSource));
            plstParametres.Add("Retour", typeof(bool));
            return plstParametres;
        }

        /// <summary>
        /// Ajoute une méthode de traitement de source.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la Valeur.</param>
        /// <param name="p_strCode">Code source de la méthode.</param>
        public bool AjouteMethodeSource(string p_strLibelle, string p_strCode)
        {
            Dictionary<string, Type> Parametres = new Dictionary<string, Type>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            claMethodeCalcul oMeth = new claMethodeCalcul();
            string CodeEntour = string.Empty;


            if (f_FindBy_Libelle(p_strLibelle) >= 0)
                return false;

            string strNom = ValideNomMethode(p_strLibelle);
            oMeth.Libelle = p_strLibelle;
            oMeth.Nom_Fonction = strNom;
            oMeth.Type = eTypeMethodeCalcul.Source_Traitement;

            // A blank body returns false at once; IntTemp and ObjTemp are always declared before
            // the user's code, so the body must not declare them again.
            if (String.IsNullOrWhiteSpace(p_strCode))
                CodeEntour = "return false;" + Environment.NewLine;
            CodeEntour = CodeEntour + "int IntTemp = 0;" + Environment.NewLine;
            CodeEntour = CodeEntour + "object ObjTemp;" + Environment.NewLine;


            CodeEntour += p_strCode;
            oMeth.Code = CodeEntour;
            oMeth.ID = f_GetNextID_Fonction();

            Parametres = GetParametres_FonctionSource();

           
            _ocolMethodes.Add(oMeth.ID, oMeth);

            return true;
        }

        /// <summary>
        /// Gamme signature; the parameter named Row is a DataTable, not a DataRow, and must match
        /// dFoncGamme.
        /// </summary>
        public static Dictionary<string, Type> GetParametres_FonctionGamme()
        {
            Dictionary<string, Type> plstParametres = new Dictionary<string, Type>();

            plstParametres.Add("Envir", typeof(claEnvironnement));
            plstParametres.Add("Config", typeof(claConfiguration));
            plstParametres.Add("Row", typeof(DataTable));
            plstParametres.Add("Retour", typeof(bool));
            return plstParametres;
        }

        /// <summary>
        /// Ajoute une méthode de gamme.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la Valeur.</param>
        /// <param name="p_strCode">Code source de la méthode.</param>
        public bool AjouteMethodeGamme(string p_strLibelle, string p_strCode)
        {
            Dictionary<string, Type> Parametres = new Dictionary<string, Type>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            claMethodeCalcul oMeth = new claMethodeCalcul();
            string CodeEntour = string.Empty;

            if (f_FindBy_Libelle(p_strLibelle) >= 0)
                return false;

            string strNom = ValideNomMethode(p_strLibelle);
            oMeth.Libelle = p_strLibelle;
            oMeth.Nom_Fonction = strNom;
            oMeth.Type = eTypeMethodeCalcul.Gamme;

            // A blank body returns false at once; IntTemp is always declared before the user's
            // code.
            if (String.IsNullOrWhiteSpace(p_strCode))
                CodeEntour = "return false;" + Environment.NewLine;
            CodeEntour = CodeEntour + "int IntTemp = 0;" + Environment.NewLine;

            CodeEntour += p_strCode;
            oMeth.Code = CodeEntour;
            oMeth.ID = f_GetNextID_Fonction();

            Parametres = GetParametres_FonctionGamme();
           
            _ocolMethodes.Add(oMeth.ID, oMeth);

            return true;
        }

        /// <summary>
        /// Lien signature of eight parameters; order must match dFoncLien and the eight slots read
        /// by ExecuteMethode.
        /// </summary>
        public static Dictionary<string, Type> GetParametres_FonctionLien()
        {
            Dictionary<string, Type> plstParametres = new Dictionary<string, Type>();

            plstParametres.Add("Envir", typeof(claEnvironnement));
            plstParametres.Add("Source", typeof(AppConnect.Sources.claSource));
            plstParametres.Add("Gamme", typeof(WelvoMex.Classes.claListeGamme));
            plstParametres.Add("Row", typeof(DataRow));
            plstParametres.Add("IDERP", typeof(string));
            plstParametres.Add("Liens", typeof(List<string>));
            plstParametres.Add("Durees", typeof(List<int>));
            plstParametres.Add("Retour", typeof(bool));
            return plstParametres;
        }

        /// <summary>
        /// Ajoute une méthode de lien.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la Valeur.</param>
        /// <param name="p_strCode">Code source de la méthode.</param>
        public bool AjouteMethodeLien(string p_strLibelle, string p_strCode)
        {
            Dictionary<string, Type> Parametres = new Dictionary<string, Type>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            claMethodeCalcul oMeth = new claMethodeCalcul();
            string CodeEntour = string.Empty;

            if (f_FindBy_Libelle(p_strLibelle) >= 0)
                return false;

            string strNom = ValideNomMethode(p_strLibelle);
            oMeth.Libelle = p_strLibelle;
            oMeth.Nom_Fonction = strNom;
            oMeth.Type = eTypeMethodeCalcul.Lien;

            if (String.IsNullOrWhiteSpace(p_strCode))
                CodeEntour = "return false;" + Environment.NewLine;
            // The preamble casts Source to claSourceDonnee on every call; a Source of another type
            // throws InvalidCastException, which ExecuteMethode catches and turns into false.
            CodeEntour = CodeEntour + "AppConnect.Sources.claSourceDonnee SrcDonnee = (AppConnect.Sources.claSourceDonnee)Source;" + Environment.NewLine;
            CodeEntour = CodeEntour + "int ID = -1;" + Environment.NewLine;
            CodeEntour = CodeEntour + "string StrTemp = string.Empty;" + Environment.NewLine;
            CodeEntour = CodeEntour + "int IntTemp= 0;" + Environment.NewLine;
            CodeEntour = CodeEntour + "double dblTemp = 0;" + Environment.NewLine;
            CodeEntour = CodeEntour + "object Objtemp;" + Environment.NewLine;
            // A null Row or blank IDERP returns true before the user's code runs, so such calls
            // count as success without executing the body.
            CodeEntour = CodeEntour + "if ((Row == null) || (string.IsNullOrWhiteSpace(IDERP)==true))" + Environment.NewLine;
            CodeEntour = CodeEntour + "return true;" + Environment.NewLine;

            CodeEntour += p_strCode;
            oMeth.Code = CodeEntour;
            oMeth.ID = f_GetNextID_Fonction();

            Parametres = GetParametres_FonctionLien();

            
            _ocolMethodes.Add(oMeth.ID, oMeth);

            return true;
        }
        #endregion

        /// <summary>
        /// Fonction permettant de savoir si une méthode existe.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la Valeur.</param>
        /// <returns>retour une booleen.</returns>
        public bool Methode_Existe(string p_strLibelle)
        {
            // True when some registered method has exactly this label.
            return f_FindBy_Libelle(p_strLibelle) >= 0;
        }

        public int get_MethodeID_ByLibelle(string p_strLibelle)
        {
            // Returns the method's ID, or -1 when no method has this label.
            return f_FindBy_Libelle(p_strLibelle);
        }


        /// <summary>
        /// Does nothing when the method has no error entry; otherwise its list is emptied and the
        /// entry removed.
        /// </summary>
        public void Efface_Erreurs(int p_intIDMethode)
        {

            if (_oListeErreurs_ByMethodes.ContainsKey(p_intIDMethode))
            {
                _oListeErreurs_ByMethodes[p_intIDMethode].Clear();

                _oListeErreurs_ByMethodes.Remove(p_intIDMethode);

            }
        }
        public void Efface_Toutes_Erreurs()
        {
            // Only the lists are changed inside the loop, not the dictionary, so enumerating Keys
            // stays valid; the dictionary is emptied afterwards.
            foreach (int IdMethode in _oListeErreurs_ByMethodes.Keys)
            {
                _oListeErreurs_ByMethodes[IdMethode].Clear();
            }
            _oListeErreurs_ByMethodes.Clear();
        }
        #region Fonction Privée

        /// <summary>
        /// Permet de récuperer le prochain identifient unique de la prochaine fonction ajoutée.
        /// </summary>
        /// <returns>retourne une interger.</returns>
        private int f_GetNextID_Fonction()
        {
            // Starting at -1 makes the first ID 0; with IDs 0, 2 and 5 registered the result is 6,
            // and gaps below the highest ID are not reused.
            int intRetour = -1;
            foreach (claMethodeCalcul ocur in _ocolMethodes.Values)
            {
                intRetour = Math.Max(intRetour, ocur.ID);
            }

            return intRetour + 1;
        }

        /// <summary>
        /// Fonction permettant de valider un nom de base et de le rendre unique.
        /// </summary>
        /// <param name="p_strLibelle">libelle à partir duquel on construit le nom.</param>
        /// <returns>retoure une chaine de caractère.</returns>
        public string ValideNomMethode(string p_strLibelle)
        {
            string strBase = null;
            string strValue = string.Empty;
            int intNumero = 0;

            // A null label throws here, since the conversion reads its Length.
            strBase = "Methode_" + f_ReplaceCaracteresSpeciaux(p_strLibelle);

            strValue = strBase;

            // Adds a counter until the name is free; with "Methode_A" and "Methode_A_1" taken, the
            // result is "Methode_A_2".
            while (f_FindBy_Nom_Fonction(strValue) >= 0)
            {
                intNumero += 1;
                strValue = strBase + "_" + intNumero.ToString();
            }

            return strValue;
        }
        private string f_ReplaceCaracteresSpeciaux(string p_strNom)
        {
            string strReturn = string.Empty;

            // Each character is converted on its own and the results are joined, so the output has
            // one piece per input character.
            for (int i = 0; i < p_strNom.Length; i++)
            {
                strReturn = strReturn + f_Converti_Caractere(p_strNom.Substring(i, 1));
            }
            return strReturn;
        }
        private string f_Converti_Caractere(string p_Char)
        {
            // Uses the first byte of the character under Encoding.Default, so for non-ASCII
            // characters the result depends on the machine's code page, and for a character
            // encoded on several bytes only the first byte is tested.
            int Val = Convert.ToInt32(Encoding.Default.GetBytes(p_Char)[0]);
            // ASCII digits and letters are returned unchanged; for example 'A' (65) stays 'A',
            // while a space (32) or '-' (45) goes on to the replacement below.
            if ((Val < 48 || Val > 57) // les chiffres
                && (Val < 65 || Val > 90) // les majuscules
                && (Val < 97 || Val > 122) // les minuscule
                )
            {
                // Bytes outside those ranges are looked up in a fixed table that maps some of them
                // to a plain letter; every other byte becomes "_", which keeps the name a valid
                // identifier part.
                if (Val == 128 || Val == 135)
                    return "e";
                if (Val >= 131 && Val <= 134) // à
                    return "a";
                if (Val >= 136 && Val <= 138) // e
                    return "e";
                if (Val >= 139 && Val <= 141) // i
                    return "i";
                if (Val == 142 || Val == 143) // ä
                    return "a";
                if (Val == 144) // é
                    return "e";
                if (Val >= 147 && Val <= 149) // ö  ó ò
                    return "o";
                if (Val >= 150 && Val < 151) // û ù
                    return "u";
                if (Val == 152) // ÿ
                    return "y";
                if (Val == 153) // O
                    return "O";
                if (Val == 154) // U
                    return "U";
                return "_";
            }
            return p_Char;
        }



        /// <summary>
        /// Maps a TypeCode to its CLR type for the emitted return type; Empty and any code not
        /// listed fall back to String, so TypeCode.Empty gives typeof(string).
        /// </summary>
        private Type f_GetType_From_TypeCode(System.TypeCode p_TypeFrom)
        {
            Type TypeRetour = null;

            #region Contrôle de type
            switch (p_TypeFrom)
            {
                case System.TypeCode.DateTime:
                    TypeRetour = typeof(System.DateTime);
                    break;
                case System.TypeCode.DBNull:
                    TypeRetour = typeof(System.DBNull);
                    break;
                case System.TypeCode.Boolean:
                    TypeRetour = typeof(System.Boolean);
                    break;
                case System.TypeCode.Byte:
                    TypeRetour = typeof(System.Byte);
                    break;
                case System.TypeCode.Char:
                    TypeRetour = typeof(System.Char);
                    break;
                case System.TypeCode.Decimal:
                    TypeRetour = typeof(System.Decimal);
                    break;
                case System.TypeCode.Double:
                    TypeRetour = typeof(System.Double);
                    break;
                case System.TypeCode.Single:
                    TypeRetour = typeof(System.Single);
                    break;
                case System.TypeCode.Int32:
                    TypeRetour = typeof(System.Int32);
                    break;
                case System.TypeCode.Int64:
                    TypeRetour = typeof(System.Int64);
                    break;
                case System.TypeCode.Object:
                    TypeRetour = typeof(System.Object);
                    break;
                case System.TypeCode.SByte:
                    TypeRetour = typeof(System.SByte);
                    break;
                case System.TypeCode.Int16:
                    TypeRetour = typeof(System.Int16);
                    break;
                case System.TypeCode.String:
                    TypeRetour = typeof(System.String);
                    break;
                case System.TypeCode.UInt32:
                    TypeRetour = typeof(System.UInt32);
                    break;
                case System.TypeCode.UInt64:
                    TypeRetour = typeof(System.UInt64);
                    break;
                case System.TypeCode.UInt16:
                    TypeRetour = typeof(System.UInt16);
                    break;
                default:
                    TypeRetour = typeof(System.String);
                    break;
            }
            #endregion
            return TypeRetour;
        }

        /// <summary>
        /// Returns typeof(string) whatever the TypeCode passed in.
        /// </summary>
        private Type f_Converti_To_Type(System.TypeCode p_Type)
        {
            return typeof(string);
        }


        /// <summary>
        /// Fonction permettant de retrouver une fonction par son libelle.
        /// </summary>
        /// <param name="p_strLibelle">Libelle de la fonction que l'on recherche.</param>
        /// <returns>retourne l'identifiant de la fonction, -1 si elle n'existe pas.</returns>
        private int f_FindBy_Libelle(string p_strLibelle)
        {
            // Linear search; returns the ID of the first method whose label matches in dictionary
            // enumeration order, or -1 when none does.
            foreach (claMethodeCalcul ocur in _ocolMethodes.Values)
            {
                if (ocur.Libelle == p_strLibelle)
                {
                    return ocur.ID;
                }
            }
            return -1;
        }
        /// <summary>
        /// Fonction permettant de retrouver une fonction par son nom.
        /// </summary>
        /// <param name="p_strNomFonction">Nom de la fonction que l'on recherche.</param>
        /// <returns>retourne l'identifiant de la fonction, -1 si elle n'existe pas.</returns>
        private int f_FindBy_Nom_Fonction(string p_strNomFonction)
        {
            // Same search on Nom_Fonction; ValideNomMethode relies on its -1 result to know a name
            // is free.
            foreach (claMethodeCalcul ocur in _ocolMethodes.Values)
            {
                if (ocur.Nom_Fonction == p_strNomFonction)
                {
                    return ocur.ID;
                }
            }
            return -1;
        }

        /// <summary>
        /// Validation d'une methode avec sa grammaire
        /// </summary>
        public static bool Tester_Code(eTypeMethodeCalcul p_Type, string p_Code, Type p_typeRetour,
                                                ref string[] p_Errors)
        {
            // A separate instance is used so the test compile does not touch the caller's
            // compiler; its constructor registers the same namespace, imports and claMethodes
            // class.
            CompilateurDPC Formule = new CompilateurDPC();
            Dictionary<string, Type> parametres = new Dictionary<string, Type>();
            Dictionary<string, bool> Modes = new Dictionary<string, bool>();
            Dictionary<string, Tuple<Type, string>> Arguments = new Dictionary<string, Tuple<Type, string>>();
            Type TypeRetour = null;
            string CodeExecutable = string.Empty;

            #region Préparation des fonctions
            #region Méthode de type Row
            // Parameters and return type follow the category: fixed bool for Configuration,
            // Source, Gamme and Lien, p_typeRetour for Row and Globale, and Globale reuses the
            // configuration parameters; any other category returns false before compiling, with
            // p_Errors unchanged.
            switch (p_Type)
            {
                case eTypeMethodeCalcul.Configuration_Traitement:
                    parametres = CompilateurDPC.GetParametres_FonctionConfiguration();
                    CodeExecutable = "AppConnect.Classes.claConfiguration Config=Config;";
                    TypeRetour = typeof(bool);
                    break;
                case eTypeMethodeCalcul.Globale:
                    parametres = CompilateurDPC.GetParametres_FonctionConfiguration();
                    CodeExecutable = "AppConnect.Classes.claConfiguration Config=Config;";
                    TypeRetour = p_typeRetour;
                    break;
                case eTypeMethodeCalcul.Row_Function:
                    parametres = CompilateurDPC.GetParametres_FonctionRow();
                    CodeExecutable =
                        "AppConnect.Sources.claSource Source=Source;";
                    TypeRetour = p_typeRetour;
                    break;
                case eTypeMethodeCalcul.Source_Traitement:
                    parametres = CompilateurDPC.GetParametres_FonctionSource();
                    CodeExecutable = "AppConnect.Sources.claSource Source=Source;";
                    TypeRetour = typeof(bool);
                    break;
                case eTypeMethodeCalcul.Gamme:
                    parametres = CompilateurDPC.GetParametres_FonctionGamme();
                    CodeExecutable = "AppConnect.Classes.claConfiguration Config=Config;";
                    TypeRetour = typeof(bool);
                    break;
                case eTypeMethodeCalcul.Lien:
                    parametres = CompilateurDPC.GetParametres_FonctionLien();
                    CodeExecutable =
                        "AppConnect.Sources.claSourceDonnee SrcDonnee = (AppConnect.Sources.claSourceDonnee)Source;";
                    TypeRetour = typeof(bool);
                    break;
                default:
                    return false;
            }
            #endregion
            #endregion
            // Registers one function named Function_Test with the chosen parameters and return
            // type; Modes and Arguments stay empty.
            Formule.AjouteFonction("Function_Test", parametres, Modes, Arguments, TypeRetour, p_Code, CodeExecutable);

            try
            {
                // Set before compiling so the base compiler knows this is a test build.
                Formule.Test = true;
                string MyAssemblyLocation = typeof(CompilateurDPC).Assembly.Location;
                MyAssemblyLocation = System.IO.Path.GetDirectoryName(MyAssemblyLocation);
                if (Formule.Compile("System.dll", "System.Data.dll", "System.Core.dll",
                                        "ClosedXML.dll", "System.ServiceProcess.dll", "Microsoft.CSharp.dll",
                                        System.IO.Path.Combine(MyAssemblyLocation, "AppConnect.dll"),
                                        System.IO.Path.Combine(MyAssemblyLocation, "ObvaLio.dll")) == null
                    || Formule.Errors.Count > 0)
                {
                    // p_Errors is filled only here; a success leaves it unchanged, and so does an
                    // exception, which returns false.
                    p_Errors = Formule.Errors.ToArray();
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                // Unloads the test instance's domain whether the compile succeeded, failed or
                // threw, so the test assembly does not stay loaded; Formule must not be used after
                // this point.
                AppDomain.Unload(Formule.Domain);
            }

            return true;
        }
        #endregion
    }
}
