/*
 * Entity Framework entity for an element type, with a key, a required code and label, and the
 * Action rows referring to it; the constructor starts that collection empty so items can be added
 * right away.
 */
namespace WelvoMex.Entity
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class Type_Element
    {
        public Type_Element()
        {
            this.Actions = new HashSet<Action>();
        }
	
        [Key]
        public long ID_Type_Element { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string COD_Type_Element { get; set; }

        [Required]
        [DefaultValue("")]
        [StringLength(int.MaxValue)]
        public string LIB_Type_Element { get; set; }

        public virtual ICollection<Action> Actions { get; set; }
    }
}
