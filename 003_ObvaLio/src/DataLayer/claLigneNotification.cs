/*
 * Plain data holder for one notification: its type number, user id and date.
 */
using System;


namespace ObvaLio.DataLayer
{
	public class claLigneNotification
	{
		public int Type_Notification ;
		public int Id_User;
        public DateTime Date_Notification;
	

		public claLigneNotification()
		{
		}
	}
}
