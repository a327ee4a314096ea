using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using Microsoft.CSharp;

namespace ObvaLio
{
    /// <summary>
    /// Compiles the user's formulas at run time with the framework's C# CodeDom compiler: the
    /// imports, classes and functions are added first, then Compile builds them in memory and
    /// the functions are run by name. The formula compilers of the programs derive from it and
    /// run their methods by identifier.
    /// </summary>
    public class claCompilateur
    {
        /// <summary>
        /// A class to generate: its name, namespace, base class and interfaces, and the source of
        /// its functions.
        /// </summary>
        private class claClasse
        {
            public string Nom;
            public string Namespace;
            public Type Base;
            public Type[] Interfaces;
            public List<string> Fonctions = new List<string>();
        }

        protected Assembly _oAssembly;
        protected bool _blnLastMethodeInError;
        protected string _strLastMethodeErreurText = string.Empty;
        protected Dictionary<int, bool> _oErreurExecutionByTypeMethodes;

        private Dictionary<int, List<string>> _oErreurParMethodeTache;
        private List<string> _lstErrors;
        private string _strNamespace;
        private List<KeyValuePair<string, string>> _lstImports;
        private List<claClasse> _lstClasses;
        private Dictionary<string, object> _oInstances;
        private AppDomain _oDomain;

        public claCompilateur()
        {
            f_Initialise_Variables();
        }

        #region Propriétés
        /// <summary>Errors of the last compilation, one line each.</summary>
        public List<string> Errors => _lstErrors;

        public bool LastExecutionInError => _blnLastMethodeInError;

        public string LastExecutionErrorMessage => _strLastMethodeErreurText;

        /// <summary>Execution errors listed by the identifier of the method that raised them.</summary>
        public Dictionary<int, List<string>> ErreurParMethodeTache => _oErreurParMethodeTache;

        /// <summary>The compilation only checks the code of a formula.</summary>
        public bool Test { get; set; }

        /// <summary>Application domain of this compiler, unloaded by its owner when done.</summary>
        public AppDomain Domain
        {
            get
            {
                if (_oDomain == null)
                    _oDomain = AppDomain.CreateDomain("claCompilateur_" + Guid.NewGuid().ToString("N"));
                return _oDomain;
            }
        }
        #endregion

        #region Initialisation
        protected void f_Initialise_Variables()
        {
            _oAssembly = null;
            _blnLastMethodeInError = false;
            _strLastMethodeErreurText = string.Empty;
            _oErreurExecutionByTypeMethodes = new Dictionary<int, bool>();
            _oErreurParMethodeTache = new Dictionary<int, List<string>>();
            _lstErrors = new List<string>();
            _strNamespace = string.Empty;
            _lstImports = new List<KeyValuePair<string, string>>();
            _lstClasses = new List<claClasse>();
            _oInstances = new Dictionary<string, object>();
        }

        /// <summary>Drops the compiled assembly, its instances and everything added.</summary>
        protected void f_LibereRessource()
        {
            _oAssembly = null;
            _oInstances?.Clear();
            _lstClasses?.Clear();
            _lstImports?.Clear();
            _lstErrors?.Clear();
        }
        #endregion

        #region Construction du code
        public void AjouteNamespace(string p_strNamespace)
        {
            _strNamespace = p_strNamespace;
        }

        public void AjouteImportsStandard()
        {
            foreach (string strNs in new[] { "System", "System.Collections", "System.Collections.Generic", "System.Linq", "System.Text" })
                AjouteImport(strNs, string.Empty);
        }

        /// <summary>Adds a using line; with an alias, "using alias = namespace;".</summary>
        public void AjouteImport(string p_strNamespace, string p_strAlias)
        {
            if (!_lstImports.Any(i => i.Key == p_strNamespace && i.Value == (p_strAlias ?? string.Empty)))
                _lstImports.Add(new KeyValuePair<string, string>(p_strNamespace, p_strAlias ?? string.Empty));
        }

        public void AjouteClasse(string p_strNom, string p_strNamespace, Type p_TypeBase, Type[] p_Interfaces)
        {
            _lstClasses.Add(new claClasse
            {
                Nom = p_strNom,
                Namespace = string.IsNullOrEmpty(p_strNamespace) ? _strNamespace : p_strNamespace,
                Base = p_TypeBase,
                Interfaces = p_Interfaces
            });
        }

        /// <summary>
        /// Adds a public function to the class named p_strClasse (to the last class added when no
        /// class has that name): the parameters in order (passed by ref where p_Modes says true),
        /// the local variables of p_Arguments with their initial value, then the code.
        /// </summary>
        public void AjouteFonction(string p_strNom, Dictionary<string, Type> p_Parametres, Dictionary<string, bool> p_Modes,
            Dictionary<string, Tuple<Type, string>> p_Arguments, Type p_TypeRetour, string p_strCode, string p_strClasse)
        {
            claClasse oClasse = _lstClasses.LastOrDefault(c => c.Nom == p_strClasse) ?? _lstClasses.LastOrDefault();
            if (oClasse == null)
            {
                AjouteClasse(string.IsNullOrEmpty(p_strClasse) ? "claFormules" : p_strClasse, _strNamespace, null, null);
                oClasse = _lstClasses.Last();
            }

            StringBuilder sb = new StringBuilder();
            sb.Append("public ").Append(p_TypeRetour == null ? "void" : f_NomType(p_TypeRetour)).Append(' ').Append(p_strNom).Append('(');
            sb.Append(string.Join(", ", p_Parametres.Select(p =>
                (p_Modes != null && p_Modes.TryGetValue(p.Key, out bool blnRef) && blnRef ? "ref " : "") + f_NomType(p.Value) + " " + p.Key)));
            sb.AppendLine(")").AppendLine("{");
            if (p_Arguments != null)
            {
                foreach (var arg in p_Arguments)
                    sb.Append(f_NomType(arg.Value.Item1)).Append(' ').Append(arg.Key).Append(" = ")
                      .Append(string.IsNullOrEmpty(arg.Value.Item2) ? "default(" + f_NomType(arg.Value.Item1) + ")" : arg.Value.Item2).AppendLine(";");
            }
            sb.AppendLine(p_strCode).AppendLine("}");
            oClasse.Fonctions.Add(sb.ToString());
        }

        private static string f_NomType(Type p_Type)
        {
            return "global::" + p_Type.FullName.Replace('+', '.');
        }

        private string f_Source()
        {
            StringBuilder sb = new StringBuilder();
            foreach (var imp in _lstImports)
                sb.AppendLine(string.IsNullOrEmpty(imp.Value) ? "using " + imp.Key + ";" : "using " + imp.Value + " = " + imp.Key + ";");
            foreach (claClasse oClasse in _lstClasses)
            {
                bool blnNs = !string.IsNullOrEmpty(oClasse.Namespace);
                if (blnNs) sb.Append("namespace ").AppendLine(oClasse.Namespace).AppendLine("{");
                List<string> lstBases = new List<string>();
                if (oClasse.Base != null) lstBases.Add(f_NomType(oClasse.Base));
                if (oClasse.Interfaces != null) lstBases.AddRange(oClasse.Interfaces.Select(f_NomType));
                sb.Append("public class ").Append(oClasse.Nom);
                if (lstBases.Count > 0) sb.Append(" : ").Append(string.Join(", ", lstBases));
                sb.AppendLine().AppendLine("{");
                foreach (string strFonction in oClasse.Fonctions) sb.AppendLine(strFonction);
                sb.AppendLine("}");
                if (blnNs) sb.AppendLine("}");
            }
            return sb.ToString();
        }
        #endregion

        #region Compilation
        public virtual Assembly Compile()
        {
            return Compile("System.dll", "System.Core.dll", "System.Data.dll");
        }

        /// <summary>
        /// Compiles what was added against the given assemblies; null when the compiler reports
        /// an error (the errors are in Errors).
        /// </summary>
        public Assembly Compile(params string[] p_References)
        {
            _lstErrors.Clear();
            _oInstances.Clear();
            _oAssembly = null;
            CompilerParameters oParametres = new CompilerParameters(p_References) { GenerateExecutable = false, GenerateInMemory = true };
            using (CSharpCodeProvider oProvider = new CSharpCodeProvider())
            {
                CompilerResults oResultats = oProvider.CompileAssemblyFromSource(oParametres, f_Source());
                foreach (CompilerError oErreur in oResultats.Errors)
                {
                    if (!oErreur.IsWarning)
                        _lstErrors.Add(oErreur.Line.ToString() + " : " + oErreur.ErrorText);
                }
                if (_lstErrors.Count > 0)
                    return null;
                _oAssembly = oResultats.CompiledAssembly;
            }
            return _oAssembly;
        }

        public virtual Assembly ReCompile()
        {
            _oAssembly = null;
            _oInstances.Clear();
            return Compile();
        }
        #endregion

        #region Exécution
        /// <summary>
        /// Runs a method by its identifier: the compilers that number their methods override it;
        /// this one numbers none.
        /// </summary>
        public virtual object ExecuteMethode(int p_Id, ref object[] p_oArray)
        {
            return null;
        }

        public object ExecuteMethode(int p_Id, object[] p_oArray)
        {
            return ExecuteMethode(p_Id, ref p_oArray);
        }

        /// <summary>
        /// Runs the compiled function of that name; an exception in it is kept in
        /// LastExecutionInError and LastExecutionErrorMessage, and the result is then null.
        /// </summary>
        public virtual object ExecuteMethode(string p_Nom, ref object[] p_oArray)
        {
            _blnLastMethodeInError = false;
            _strLastMethodeErreurText = string.Empty;
            if (_oAssembly == null)
                return null;
            foreach (claClasse oClasse in _lstClasses)
            {
                string strNomComplet = string.IsNullOrEmpty(oClasse.Namespace) ? oClasse.Nom : oClasse.Namespace + "." + oClasse.Nom;
                Type oType = _oAssembly.GetType(strNomComplet);
                MethodInfo oMethode = oType?.GetMethod(p_Nom);
                if (oMethode == null)
                    continue;
                try
                {
                    if (!_oInstances.TryGetValue(strNomComplet, out object oInstance))
                    {
                        oInstance = Activator.CreateInstance(oType);
                        _oInstances.Add(strNomComplet, oInstance);
                    }
                    return oMethode.Invoke(oInstance, p_oArray);
                }
                catch (TargetInvocationException ex)
                {
                    _blnLastMethodeInError = true;
                    _strLastMethodeErreurText = (ex.InnerException ?? ex).Message;
                    return null;
                }
            }
            return null;
        }

        /// <summary>
        /// Value a method gives when it cannot run: that of the compilers that number their
        /// methods; none here.
        /// </summary>
        public virtual object GetValeurDefaultRetour(int p_Id)
        {
            return null;
        }
        #endregion
    }
}
