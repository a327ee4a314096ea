/*
 * Groups a job's operations with their numero ids in two parallel arrays and records the job's
 * lateness, which the evaluators reset and raise.
 */
namespace obvalio.vsordo3
{
  public class cla_job
  {
    internal int numero = -1;
    internal int[] idsOperations = null;
    internal cla_operation[] operations = null;
    internal int retard = 0;
    public cla_job()
    {
      this.numero = -1;
      this.idsOperations = null;
      this.operations = null;
      this.retard = 0;
    }
    /// <summary>
    /// Copies numero and retard and shares the same idsOperations array. operations becomes a new
    /// all-null array of equal length, which cla_fjssp.clone fills. The source's operations must
    /// not be null.
    /// </summary>
    public cla_job clone()
    {
      return new cla_job
      {
        numero = this.numero,
        idsOperations = this.idsOperations,
        operations = new cla_operation[this.operations.Length],
        retard = this.retard
      };
    }
    /// <summary>
    /// Grows both arrays by one, copying the old entries, sets the back-reference p_ope.job and
    /// returns the new index. For example, a job with two operations returns 2.
    /// </summary>
    internal int ajouterOperation(cla_operation p_ope)
    {
      bool sansOperation = this.operations == null;
      if (sansOperation)
      {
        this.operations = new cla_operation[1];
        this.idsOperations = new int[1];
        this.operations[0] = p_ope;
        this.idsOperations[0] = p_ope.numero;
        p_ope.job = this;
      }
      else
      {
        int i;
        cla_operation[] tmpOperations = new cla_operation[this.operations.Length + 1];
        int[] tmpIds = new int[this.operations.Length + 1];
        for (i = 0; i < this.operations.Length; i++)
        {
          tmpOperations[i] = this.operations[i];
          tmpIds[i] = this.idsOperations[i];
        }
        this.operations = tmpOperations;
        this.operations[this.operations.Length - 1] = p_ope;
        this.idsOperations = tmpIds;
        this.idsOperations[this.idsOperations.Length - 1] = p_ope.numero;
        p_ope.job = this;
      }
      return this.operations.Length - 1;
    }
  }
}
