namespace AppConnect
{
    /// <summary>
    /// DataSet des informations d'une base (tables, fichiers, informations générales) que la
    /// connexion remplit pour DataBaseConnect.
    /// </summary>
    public class dsDataInfo0 : System.Data.DataSet
    {
        public dsDataInfo0()
        {
            this.DataSetName = "dsDataInfo0";
        }
    }
}
