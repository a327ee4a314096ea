/*
 * A plain holder of three integer fields with an empty constructor.
 */
namespace obvalio.vsordo3 {
    public class cla_fenetre {
        
        internal int nbMachi;
        
        internal int plancher;
        
        internal int date_en_cours;
        
        public cla_fenetre() {
        }
    }
}
