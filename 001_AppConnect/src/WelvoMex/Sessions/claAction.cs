/*
 * Holds one action record (a configuration number, a date, a detail text and an action type)
 * behind read/write properties, which XmlSerializer maps under the type name Action.
 */
using System;

using System.Xml.Serialization;

namespace WelvoMex.Sessions
{
   [XmlType("Action")]
   internal class claAction
   {
      #region variables locales
      
      private System.Int16 _shtNumConfiguration;
      private DateTime _dteDate;
      private eTypeAction _typAction;
      private string _strDetail;
      #endregion
      #region constructor / destructor
      public claAction()
      {
         // These defaults apply when the parameterless constructor runs, as XmlSerializer
         // requires; the action type keeps its enum default of 0.
         _shtNumConfiguration = -1;
         _dteDate = DateTime.MinValue;
         _strDetail = string.Empty;
      }

      /// <summary>
      /// Chains to the parameterless constructor first, then overwrites all four fields, so none of
      /// those defaults survive.
      /// </summary>
      public claAction(Int16 p_NumConfig, DateTime p_dteAction,string p_strDetail, eTypeAction p_TypeAction):this()
      {
         _shtNumConfiguration = p_NumConfig;
         _dteDate = p_dteAction;
         _strDetail = p_strDetail;
         _typAction = p_TypeAction;
      }
      #endregion
      #region Proprietés Publiques

      public System.Int16 Numero_Configuration
      {
         get { return _shtNumConfiguration;  }
         set { _shtNumConfiguration = value; }
      }
      public DateTime Date_Action
      {
         get { return _dteDate; }
         set { _dteDate = value;  }
      }
      public string Detail
      {
         get { return _strDetail;  }
         set { _strDetail = value; }
      }
      public eTypeAction Type
      {
         get { return _typAction;  }
         set { _typAction = value; }
      }

      #endregion

   }
}
