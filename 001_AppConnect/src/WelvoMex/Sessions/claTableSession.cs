using System;
using System.Data;
using System.Collections.Generic;

namespace WelvoMex.Sessions
{
   public class  claTableSession : ICollection<claRecordSession>
   {
      #region variables locales
      private Type _typeTable;
      private DataTable _Table;
      private Type     _typeRow; 
      private Type _TypeElement;
      private claRecordSession _oLast;

      protected List<claRecordSession> _lstElements;
      #endregion
      #region ICollection
      public int Count
      {
         get { return _lstElements.Count; }
      }
      public bool IsReadOnly
      {
         get { return ((ICollection<claRecordSession>)_lstElements).IsReadOnly; }
      }
      /// <summary>
      /// fait référence au dernier element ajouté à la collection
      /// </summary>
      public claRecordSession Dernier
      {
         get { return _oLast; }
      }
      #endregion

      #region constructeur / destructeur
      /// <summary>
      /// Constructeur de la liste
      /// </summary>
      /// <param name="p_typeTable">Le type de la table</param>
      /// <param name="p_TypeElementCollection">Le type des éléments de la collection (dérivé de claRecordSession)</param>
      public claTableSession(Type p_typeTable,Type p_TypeElementCollection)
      {
         _typeTable = p_typeTable;
         _TypeElement = p_TypeElementCollection;
         _lstElements = new List<claRecordSession>();
      }
      #endregion
      #region procédures/fonctions génériques
      public virtual Boolean Lier(DataTable p_Table)
      {
         //** on verifie le type de la table = elle doit être du bon type**//
         if (p_Table.GetType() != _typeTable)
         {
            return false;
         }

         _Table = p_Table;

         return true;

      }
      public virtual Boolean Charger(DataTable p_Table)
      {
         //** on verifie le type de la table = elle doit être du bon type**//
         if (p_Table.GetType() != _typeTable)
         {
            return false;
         }

         _Table = p_Table;
         // The row type is read from an extra detached row, which is never added to the table.
         _typeRow = _Table.NewRow().GetType();

         // The table gains rows inside the loop, so enumerating Rows while it changes would throw;
         // a derived constructor must not add rows here.
         foreach (DataRow drow in p_Table.Rows)
         {
            // Every element is built through the (DataTable) constructor, which appends a new row
            // to the table, and then Charger switches the record to the existing row.
            claRecordSession oMemoryCollection = (claRecordSession)Activator.CreateInstance(_TypeElement, _Table);

            oMemoryCollection.Charger(drow);
            // Add drops any element whose type differs from _TypeElement, so a wrong element type
            // loads nothing into the list.
            this.Add(oMemoryCollection);
         }
         

         return true;
      }

      public virtual claRecordSession Nouveau()
      {
         // Uses the table from the last Lier or Charger; before either, the record is built with
         // null and gets no row.
         claRecordSession oMemoryCollection = (claRecordSession)Activator.CreateInstance(_TypeElement, _Table);
         _oLast = oMemoryCollection;
         // Unlike Add, this skips the element-type check; Dernier is set only here, not by Add or
         // Charger.
         _lstElements.Add(oMemoryCollection);
         return oMemoryCollection;
      }
      #endregion
      #region ICollection => appel des function de List<T>
      public void Add(claRecordSession item)
      {
         //si un element de type différent 
         if (item.GetType() != _TypeElement)
         {
            return;  //on ignore sans erreur
         }


         ((ICollection<claRecordSession>)_lstElements).Add(item);

      }

      public void Clear()
      {
         ((ICollection<claRecordSession>)_lstElements).Clear();
      }

      public bool Contains(claRecordSession item)
      {
         //si un element de type différent 
         if (item.GetType() != _TypeElement)
         {
            return false;  //on ignore 
         }


         return ((ICollection<claRecordSession>)_lstElements).Contains(item);
      }

      public void CopyTo(claRecordSession[] array, int arrayIndex)
      {
         ((ICollection<claRecordSession>)_lstElements).CopyTo(array, arrayIndex);
      }

      public bool Remove(claRecordSession item)
      {
         //si un element de type différent 
         if (item.GetType() != _TypeElement)
         {
            return false;  //on ignore sans erreur
         }

         // Only takes the record out of the list; its row stays in the table.
         return ((ICollection<claRecordSession>)_lstElements).Remove(item);
      }

      public System.Collections.Generic.IEnumerator<claRecordSession> GetEnumerator()
      {
         return ((ICollection<claRecordSession>)_lstElements).GetEnumerator();
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
         return ((ICollection<claRecordSession>)_lstElements).GetEnumerator();
      }
      #endregion
   }
}
