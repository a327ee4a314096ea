namespace AppConnect
{
    /// <summary>
    /// DataSet des sessions de la base (utilisateurs et sessions lus par DataBaseConnect) ; ses
    /// tables viennent des lectures qui le remplissent.
    /// </summary>
    public class dsSysSession : System.Data.DataSet
    {
        public dsSysSession()
        {
            this.DataSetName = "dsSysSession";
        }
    }
}
