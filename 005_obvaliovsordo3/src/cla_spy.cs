/**
 * CLASSE CLA_SPY
 * permet de recuperer des statistiques sur le temps CPU d'ordonnancement
 */
using System;
namespace obvalio.vsordo3
{
	/// <summary>
	/// Accumulates elapsed time over repeated start/stop_add pairs and measures it twice:
	/// milliseconds from DateTime subtraction and raw ticks of 100 ns.
	/// </summary>
	public class cla_spy
	{
		public string nom;

		private System.DateTime debuta;
		private System.DateTime fina;

		private long debut;
		private long fin;

		private double sommea;
		private long somme;

		private int nblancement;

		public cla_spy()
		{
			sommea = 0.0;
			nblancement = 0;
		}

		public cla_spy(
			string p_nom)
		{
			sommea = 0.0;
			nblancement = 0;
			nom = p_nom;
		}

		public void start()
		{
			debuta = System.DateTime.Now;
			debut = System.DateTime.Now.Ticks;
		}

		/// <summary>
		/// Must follow start; each call adds one run to the count. Both totals take their own clock
		/// readings, separate from those in start, so they can differ slightly.
		/// </summary>
		public void stop_add()
		{
			fina = System.DateTime.Now;
			fin = System.DateTime.Now.Ticks;
			
			System.TimeSpan temps = fina.Subtract(debuta);
			sommea = sommea + temps.TotalMilliseconds;
			somme = somme + (fin - debut);
			nblancement++;
		}

		public double getSommea()
		{
			return sommea;
		}

		public long getSomme()
		{
			return somme;
		}

		public int getNbLancement()
		{
			return nblancement;
		}

		public string toString()
		{
			return (nom + h.jc(6401) + nblancement.ToString() + h.jc(6401) + somme.ToString() + h.jc(6401) + sommea.ToString());
		}
	}
}
