using System;

namespace ObvaLio
{
    /// <summary>Event arguments naming one item by its number (a parameter zone...).</summary>
    public class IdEventArg : EventArgs
    {
        public int Id { get; set; }

        public IdEventArg(int p_Id)
        {
            Id = p_Id;
        }
    }
}
