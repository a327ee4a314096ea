using System;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace AppConnect.Generique
{
    public static class TypeExtensions
    {
        /// <summary>
        /// Méthode d'extension de ce type nommée p_strNom dont le second paramètre est du type donné,
        /// cherchée parmi les classes statiques de cette bibliothèque ; null si aucune.
        /// </summary>
        public static MethodInfo GetExtensionMethod(this Type p_Type, string p_strNom, Type p_TypeParametre)
        {
            return typeof(TypeExtensions).Assembly.GetTypes()
                .Where(t => t.IsSealed && t.IsAbstract && !t.IsGenericType)
                .SelectMany(t => t.GetMethods(BindingFlags.Static | BindingFlags.Public))
                .FirstOrDefault(m => m.Name == p_strNom
                    && m.IsDefined(typeof(ExtensionAttribute), false)
                    && m.GetParameters().Length == 2
                    && m.GetParameters()[0].ParameterType == p_Type
                    && m.GetParameters()[1].ParameterType == p_TypeParametre);
        }
    }
}
