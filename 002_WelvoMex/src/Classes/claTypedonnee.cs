/*
 * Builds the list of data types a column can be converted to, each TypeCode paired with the
 * description of its converter class, and maps raw type codes to a standard code and label.
 * getTypeStandard has two overloads. One folds Single into Double. The other turns the connector's
 * data-type enum into a TypeCode, falling back to Empty. Both getLibelleStandard overloads pass
 * that standard code to claTypeTools.getTypeLibelle. cboItem pairs a displayed label with any
 * value object, so combo boxes can bind to it through the DisplayMember and ValueMember names.
 */
using System;
using System.ComponentModel;
using System.Linq;
using AppConnect.Tools;

namespace WelvoMex.Classes
{    
    /// <summary>
    /// List keyed by TypeCode whose values are descriptions; frm_Colonne turns each key into one
    /// combo item.
    /// </summary>
    public class claTypeDonnees : claBaseClassList<TypeCode>

    {
        public claTypeDonnees()
        {
            //1 - Les types numériques qui sont compatible avec les doubles
            this.Add(TypeCode.Double, claDoubleConvert.Description);
            // Single stays selectable even though getTypeStandard reports it as Double, so a
            // column can still be set to it explicitly.
            this.Add(TypeCode.Single, claSingleConvert.Description);
            this.Add(TypeCode.Decimal, claDecimalConvert.Description);
            this.Add(TypeCode.Int64, claInt64Convert.Description);
            this.Add(TypeCode.Int16, claInt16Convert.Description);

            //2: Types divers transformé en string
            this.Add(TypeCode.String, claStringConvert.Description);
            this.Add(TypeCode.Char, claCaractereConvert.Description);
            this.Add(TypeCode.Boolean, claBooleanConvert.Description);

            //3: Types temporels détectable par excel
            this.Add(TypeCode.DateTime, claDateTimeConvert.Description);

            //100 - Non défini ne donne rien comme résultat
            this.Add(TypeCode.Empty, claEmptyConvert.Description);

        }

        /// <summary>
        /// Only Single is changed, to Double; every other code, Empty included, comes back as
        /// given. For example, Int32 returns Int32, which has no entry in the list above.
        /// </summary>
        public static TypeCode getTypeStandard(TypeCode p_TypeCode)
        {
            TypeCode TypeCodeResult ;

            switch (p_TypeCode)
            {
                case TypeCode.Single:
                    TypeCodeResult = TypeCode.Double;
                    break;
                default:
                    TypeCodeResult = p_TypeCode;
                break;
            }

            return TypeCodeResult;
        }

        

        /// <summary>
        /// Goes through getTypeStandard first, so a Single column shows the Double label.
        /// </summary>
        public static string getLibelleStandard(TypeCode p_TypeCode)
        {
            return claTypeTools.getTypeLibelle(getTypeStandard(p_TypeCode));
        }

        /// <summary>
        /// DATE and TEMPS both give DateTime; any enum value not listed gives Empty, the list's
        /// undefined entry.
        /// </summary>
        public static TypeCode getTypeStandard(AppConnect.Enumerations.TC_Connect_Data_Type p_TypeCode)
        {
            TypeCode TypeCodeResult;

            switch (p_TypeCode)
            {
                case AppConnect.Enumerations.TC_Connect_Data_Type.REAL:
                    TypeCodeResult = TypeCode.Double;
                    break;
                case AppConnect.Enumerations.TC_Connect_Data_Type.INTEGER:
                    TypeCodeResult = TypeCode.Int64;
                    break;
                case AppConnect.Enumerations.TC_Connect_Data_Type.CHARACTER:
                    TypeCodeResult = TypeCode.String;
                    break;
                case AppConnect.Enumerations.TC_Connect_Data_Type.DATE:
                case AppConnect.Enumerations.TC_Connect_Data_Type.TEMPS:
                    TypeCodeResult = TypeCode.DateTime;
                    break;

                case AppConnect.Enumerations.TC_Connect_Data_Type.BOOLEAN:
                    TypeCodeResult = TypeCode.Boolean;
                    break;
                default:
                    TypeCodeResult = TypeCode.Empty;
                    break;
            }

            return TypeCodeResult;
        }

        public static string getLibelleStandard(AppConnect.Enumerations.TC_Connect_Data_Type p_TypeCode)
        {
            return claTypeTools.getTypeLibelle(getTypeStandard(p_TypeCode));
        }

    }
}

namespace WelvoMex
{
    /// <summary>
    /// Combo-box entry: Affichage is what the user sees, Valeur what the code reads back.
    /// </summary>
    public class cboItem
    {
        private string _strAffichage;
        private object _strValeur;

        //Identifie les noms des options a utiliser dans le combobox
        public const string DisplayMember = "Affichage";
        /// <summary>
        /// Both constants must match the property names exactly, since the combo binds by name;
        /// renaming Affichage or Valeur without them breaks the display.
        /// </summary>
        public const string ValueMember = "Valeur";


        //Le libellé que l'on souhaitera afficher
        [Bindable(true, BindingDirection.TwoWay)]
        public string Affichage
        {
            get { return _strAffichage; }
            set { _strAffichage = value; }
        }

        //La valeur qui sera utilisé par le code.
        [Bindable(true, BindingDirection.TwoWay)]
        public object Valeur
        {
            get { return _strValeur; }
            set { _strValeur = value; }
        }

        public cboItem(string sAffichage, object sValeur)
        {
            this.Affichage = sAffichage;
            this.Valeur = sValeur;
        }

        /// <summary>
        /// Lets a combo that shows the object itself still display the label.
        /// </summary>
        public override string ToString()
        {
            return this.Affichage;
        }

    }
}
