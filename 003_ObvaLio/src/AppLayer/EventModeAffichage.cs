/*
 * Event data carrying a single integer display mode to event receivers.
 */
using System;
namespace ObvaLio.AppLayer
{
    public class EventModeAffichage:EventArgs
    {
    public int intModeAffichage;
    public EventModeAffichage(int p_intModeAffichage)
    {
    	intModeAffichage = p_intModeAffichage;
    }
    }
}
