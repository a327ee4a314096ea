/*
 * A serializable dictionary of task modifications keyed by task id. Its one-argument Add merges a
 * second modification for an existing id into the stored entry through FusionnerAvec, whereas the
 * base Add throws on a duplicate key.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace ObvaLio
{
    [Serializable]
    public class colModifTache : Dictionary<long, claModifTache>
    {
        public void Add(claModifTache p_ModifTache)
        {
            // The stored entry keeps its place and absorbs the new one; the new object itself is
            // not stored.
            if (this.ContainsKey(p_ModifTache.Id_Tache))
                this[p_ModifTache.Id_Tache].FusionnerAvec(ref p_ModifTache);
            else
                this.Add(p_ModifTache.Id_Tache, p_ModifTache);
        }

        #region Constructeurs
        public colModifTache() : base()
        {
        }

        /// <summary>
        /// Forwards to the dictionary's deserialization constructor; the protected overload below
        /// is the signature the serializer itself calls.
        /// </summary>
        public colModifTache(ref SerializationInfo info, ref StreamingContext context) : base(info, context)
        {
        }

        protected colModifTache(SerializationInfo info, StreamingContext context) : base(info, context)
        {
        }


        public colModifTache(int p_Capacity) : base(p_Capacity)
        {
        }
        #endregion
    }
}
