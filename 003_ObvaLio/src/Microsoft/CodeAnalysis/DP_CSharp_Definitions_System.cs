using System;

#pragma warning disable
// ReSharper disable once CheckNamespace
namespace Microsoft.CodeAnalysis
{
    /// <summary>
    /// Defined here so the compiler can use this attribute when the target framework lacks it; it
    /// is internal so it stays inside this assembly.
    /// </summary>
    internal sealed class EmbeddedAttribute : Attribute
    {
    }
}
#pragma warning restore
#pragma warning disable
namespace System.Runtime.CompilerServices
{
    /// <summary>
    /// Contient les 3 valeurs possibles de l'utilisation d'un type sur une zone null
    /// </summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Parameter | AttributeTargets.ReturnValue |
                    AttributeTargets.Class | AttributeTargets.Event |
                    AttributeTargets.GenericParameter, AllowMultiple = false, Inherited = false)]
    internal sealed partial class NullableAttribute : Attribute
    {
        public readonly byte[] NullableFlags;

        /// <summary>
        /// One byte applies the same nullability to the whole type.
        /// </summary>
        public NullableAttribute(byte a) => NullableFlags = new byte[1] { a };
        /// <summary>
        /// The array holds one byte per type position, in order, for generic or array types; the
        /// array is kept as given.
        /// </summary>
        public NullableAttribute(byte[] a) => NullableFlags = a;
    }
}
#pragma warning restore
