/*
 * Holds values in plain auto-properties with no logic, and each starts null until assigned. The
 * class carries VSScriptAttr for the numbers 0 to 5. Each property carries it for a subset of 1 to
 * 5, and no property carries 0.
 */
using System.Collections.Generic;
using System.Data;
using AppConnect;
using AppConnect.Classes;
using AppConnect.Sources;
using ObvaLio;
using Calrevo.Controls;

namespace WelvoMex.Classes {
    [VSScriptAttr(default(eVSScriptElement), 0, true)]
    [VSScriptAttr(default(eVSScriptElement), 1, true)]
    [VSScriptAttr(default(eVSScriptElement), 2, true)]
    [VSScriptAttr(default(eVSScriptElement), 3, true)]
    [VSScriptAttr(default(eVSScriptElement), 4, true)]
	[VSScriptAttr(default(eVSScriptElement), 5, true)]
	public class Variables {
		/// <summary>
		/// The only property tagged for every number from 1 to 5.
		/// </summary>
		[VSScriptAttr(default(eVSScriptElement), 1, true)]
		[VSScriptAttr(default(eVSScriptElement), 2, true)]
		[VSScriptAttr(default(eVSScriptElement), 3, true)]
		[VSScriptAttr(default(eVSScriptElement), 4, true)]
		[VSScriptAttr(default(eVSScriptElement), 5, true)]
		public claEnvironnement Environnement {
            get;
            set;
        }

        /// <summary>
        /// Tagged only for 1, a number it shares with Environnement and Retour.
        /// </summary>
        [VSScriptAttr(default(eVSScriptElement), 1, true)]
        public claConfiguration Configuration {
            get;
            set;
        }

        [VSScriptAttr(default(eVSScriptElement), 2, true)]
        [VSScriptAttr(default(eVSScriptElement), 3, true)]
        [VSScriptAttr(default(eVSScriptElement), 5, true)]
        public claSource Source {
            get;
            set;
        }

        [VSScriptAttr(default(eVSScriptElement), 3, true)]
		[VSScriptAttr(default(eVSScriptElement), 4, true)]
        [VSScriptAttr(default(eVSScriptElement), 5, true)]
        public DataRow Row {
            get;
            set;
        }

		/// <summary>
		/// Tagged for 4 and 5; the property name is spelled Gammme.
		/// </summary>
		[VSScriptAttr(default(eVSScriptElement), 4, true)]
		[VSScriptAttr(default(eVSScriptElement), 5, true)]
        public claGammes Gammme {
            get;
            set;
        }

        [VSScriptAttr(default(eVSScriptElement), 4, true)]
        public string Phase {
            get;
            set;
        }

        [VSScriptAttr(default(eVSScriptElement), 5, true)]
        public string IDERP {
            get;
            set;
        }

        /// <summary>
        /// Starts null, not empty, so a list must be assigned before items are added.
        /// </summary>
        [VSScriptAttr(default(eVSScriptElement), 5, true)]
        public List<string> Liste_Destinations {
            get;
            set;
        }

        /// <summary>
        /// Like Liste_Destinations, starts null rather than empty.
        /// </summary>
        [VSScriptAttr(default(eVSScriptElement), 5, true)]
        public List<int> Liste_Durees {
            get;
            set;
        }
        
        /// <summary>
        /// Tagged only for 3, the one number from 1 to 5 that Retour does not carry.
        /// </summary>
        [VSScriptAttr(default(eVSScriptElement), 3, true)]
        public object Valeur {
            get;
            set;
        }

        [VSScriptAttr(default(eVSScriptElement), 1, true)]
        [VSScriptAttr(default(eVSScriptElement), 2, true)]
        [VSScriptAttr(default(eVSScriptElement), 4, true)]
        [VSScriptAttr(default(eVSScriptElement), 5, true)]
        public object Retour {
            get;
            set;
        }
    }
}
