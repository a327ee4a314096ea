using ObvaLio;

namespace ObvaLio.dsSysRegistreTableAdapters {
    public class SYS_REGISTRETableAdapter {
        public SYS_REGISTRETableAdapter() {
        }
    }
}
