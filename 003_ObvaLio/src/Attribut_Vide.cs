/*
 * Declares an attribute type that carries no data and whose constructor only calls the base.
 */
using System;

namespace ObvaLio
{
    public class Attribut_Vide : Attribute
    {
        public Attribut_Vide() : base()
        {
        }
    }
}
