using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.Data.Entity;

namespace WelvoMex.Entity
{
    /** classe de type Entity du framework ADO.NET pour gérer les éléments de registres*/
    public class Registre
    {
        public Registre() { }

        [Key]
        public long ID { get; set; }

        public string Nom { get; set; }

        public string Valeur { get; set; }

        public string Chapitre { get; set; }
    }
}
