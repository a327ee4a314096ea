/*
 * Plain data holder for one lock. Id_Lock and Id_User start at -1 and Nom_Machine starts empty
 * until they are filled.
 */
using System;


namespace ObvaLio.DataLayer
{
	public class claLock
	{
		public eTypeLock Type_Lock;
		public Guid Guid;
		public int Id_Lock = -1;
		public int Id_User = -1;
		public DateTime Date_Lock ;
		public string Nom_Machine = string.Empty;

		public claLock()
		{
		}
	}
}
