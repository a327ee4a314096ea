/*
 * Wraps a single DataRow and exposes four state flags about it. The DataTable constructor runs
 * Nouveau, which creates a row from that table and adds it at once; Charger can then point the
 * object at another existing row. Enregistrer ends pending edits on the held row and Supprimer
 * deletes it, and both return false while no row is held. All flags start false, and in this class
 * only Charger sets one.
 */
using System;
using System.Data;

namespace WelvoMex.Sessions
{

   public class claRecordSession
   {
      #region Variables locales

      /// <summary>
      /// Null until Nouveau or Charger assigns it.
      /// </summary>
      protected DataRow _rowDetail;

      protected Type   _typeRowDetail;
      protected DataTable _dtSource;
      protected bool  _blnCharger;
      protected bool  _blnValide;
      protected bool  _blnModifier;
      protected bool  _blnNouveau;

      #endregion
      #region Propriété publiques
      /// <summary>
      /// renvoi si les information (row déjà passées en source dans la table) sont chargées en mémoire active
      /// </summary>
      public bool EstCharger
      {
         get { return _blnCharger; }
      }
      public bool EstModifier
      {
         get { return _blnModifier; } 
      }
      public bool EstValide
      {
         get { return _blnValide; }
      }
      public bool EstNouveau
      {
         get { return _blnNouveau; }
      }

      #endregion
      #region constructeur/destructeur

      public claRecordSession()
      {
         _blnCharger = false;
         _blnModifier= false;
         _blnNouveau = false;
         _blnValide = false;
         _rowDetail = null;
      }
      public claRecordSession(DataTable p_dtSource) : this()
      {
         Nouveau(p_dtSource);
      }
      #endregion
      #region procédures & fonctions publiques
      public virtual Boolean Charger(DataRow p_Row)
      {
         //** on verifie le type de la ligne = elle doit être du bon type**//
         if(p_Row.GetType() != _typeRowDetail)
         {
            // The type check is exact, so a row of a derived type is rejected too, and nothing
            // changes.
            return false;
         }


         // Only the reference changes; a row that Nouveau added earlier stays in its table.
         _rowDetail = p_Row;
         
         _blnCharger = true;
         return true;
      }
      public virtual Boolean Nouveau(DataTable p_dtSource)
      {
         if (p_dtSource == null)
         {
            return false;
         }

         _dtSource = p_dtSource;

         // NewRow only builds a detached row with the table's schema, so it is added straight
         // away.
         _rowDetail = _dtSource.NewRow();
         _dtSource.Rows.Add(_rowDetail);

         return true;
      }

      public virtual Boolean Enregistrer()
      {
         if (_rowDetail == null)
         {
            return false;
         }

         _rowDetail.EndEdit();

         return true;
      }
      public virtual Boolean Supprimer()
      {
         if (_rowDetail == null)
         {
            return false;
         }
            
         // An Added row is removed from the table outright; any other row is only marked Deleted.
         _rowDetail.Delete();
         return true;
      }
      #endregion
   }
}
