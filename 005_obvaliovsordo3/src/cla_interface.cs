/*
 * Carries settings, progress counters and results shared between the scheduling code and whatever
 * drives it. They are grouped under the prefixes ts_ and ag_, plus common flags and per-launch
 * result arrays. The constructor runs init. allocation must follow once ts_nbLaunch and
 * ts_nbCriteres are set, because init sets the result arrays back to null and leaves ts_alphas
 * with one null row.
 */
namespace obvalio.vsordo3
{
  public class cla_interface
  {
    public int numSousPb = 0;
    public int nbSousPb = 0;
    public bool arretDemande = false;
    public bool phaseSuivante = false;
    public bool activerFlexible = false;
    public bool ordoTermine = false;
    public bool[] critereActif = new bool[4];
    public bool activerAg = false;
    public int nbOperations = 0;
    public double nbCombinaison = 0.0;
    /// <summary>
    /// cla_fjssp.calculerResultat increments this at each evaluation, and init does not reset it.
    /// </summary>
    public long nbSolEvaluees = 0L;
    public int ts_nbIterMax = 5000;
    public int ts_nbIterSansAmelMax = 200;
    public int ts_tailleListe = 70;
    public double[][] ts_alphas = new double[][]
    {
      null
    };
    public int ts_nbLaunch = 0;
    public int ts_numLaunch = 0;
    public int ts_nbCriteres = 0;
    public bool ts_grandVoisinage = false;
    public int ts_gdVoisinageCondition = 0;
    public bool ts_modeReprise = false;
    public int ts_nbIterCourant = 0;
    public int ts_nbIterSansAmelCourant = 0;
    public bool ts_termine = false;
    public bool ts_commencee = false;
    public double ts_CmaxSolutionCourante = 0.0;
    public double ts_LmaxSolutionCourante = 0.0;
    public double ts_ETiSolutionCourante = 0.0;
    public double ts_EUiSolutionCourante = 0.0;
    public int ag_N = 0;
    public int ag_nbGenSansAmelMax;
    public int ag_nbGenMax;
    public int ag_probaMutation;
    public int ag_nbGenSansAmel = 0;
    public double[] ag_Cmax = null;
    public double[] ag_Lmax = null;
    public double[] ag_ETi = null;
    public double[] ag_EUi = null;
    public int ag_numGeneration = 0;
    public bool ag_termine = false;
    public bool ag_commence = false;
    public bool ag_echec = false;
    public bool miseAjourGraphique = false;
    public int nbSolutions = 0;
    public double[] Cmax = null;
    public double[] Lmax = null;
    public double[] ETi = null;
    public double[] EUi = null;
    public cla_interface()
    {
      this.init();
      this.nbOperations = 0;
    }
    /// <summary>
    /// Restores defaults for the fields it lists. nbOperations, nbSolEvaluees, activerFlexible,
    /// activerAg, phaseSuivante, nbCombinaison and the ag_ limits such as ag_nbGenMax keep their
    /// values.
    /// </summary>
    public void init()
    {
      this.ordoTermine = false;
      this.ts_nbIterMax = 5000;
      this.ts_nbIterSansAmelMax = 200;
      this.ts_tailleListe = 70;
      this.ts_alphas = new double[1][];
      this.ts_nbLaunch = 0;
      this.ts_nbCriteres = 0;
      this.ts_nbIterCourant = 0;
      this.ts_nbIterSansAmelCourant = 0;
      this.ts_termine = false;
      this.ts_numLaunch = 0;
      this.nbSolutions = 0;
      this.ts_numLaunch = 0;
      this.arretDemande = false;
      this.ts_grandVoisinage = false;
      this.ts_gdVoisinageCondition = 0;
      this.critereActif = new bool[4];
      this.ts_modeReprise = false;
      this.ts_commencee = false;
      this.ag_termine = false;
      this.ag_commence = false;
      this.ag_N = 0;
      this.ag_numGeneration = 0;
      this.ag_echec = false;
      this.nbSolutions = 0;
      this.ag_Cmax = null;
      this.ag_Lmax = null;
      this.ag_ETi = null;
      this.ag_EUi = null;
      this.Cmax = null;
      this.Lmax = null;
      this.ETi = null;
      this.EUi = null;
    }
    /// <summary>
    /// Sizes ts_alphas as ts_nbLaunch rows of ts_nbCriteres entries, and gives Cmax, Lmax, ETi and
    /// EUi one slot per launch. For example, ts_nbLaunch 3 and ts_nbCriteres 4 give a 3×4 table and
    /// four arrays of 3.
    /// </summary>
    public void allocation()
    {
      this.ts_alphas = new double[this.ts_nbLaunch][];
      for (int i = 0; i < this.ts_nbLaunch; i++)
      {
        this.ts_alphas[i] = new double[this.ts_nbCriteres];
      }
      this.Cmax = new double[this.ts_nbLaunch];
      this.Lmax = new double[this.ts_nbLaunch];
      this.ETi = new double[this.ts_nbLaunch];
      this.EUi = new double[this.ts_nbLaunch];
    }
  }
}
