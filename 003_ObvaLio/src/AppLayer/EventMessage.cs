/*
 * Carries what a message box needs as event data: text, title, buttons and icon, plus an optional
 * description and exception.
 */
using System;
using System.Windows.Forms;
namespace ObvaLio.AppLayer
{
    public class EventMessage:EventArgs
    {
    public string strMessage;
    public string strTitre;

    public string strDescription;
    public Exception oException;
    public MessageBoxButtons eBouton;
    public MessageBoxIcon eIcon;
    public DialogResult eResult;

    public EventMessage(string p_strMessage, string p_strTitre, MessageBoxButtons p_Boutton, MessageBoxIcon p_Icon)
    {
    	strDescription = string.Empty;
    	strMessage = p_strMessage;
    	strTitre = p_strTitre;
    	eBouton = p_Boutton;
    	eIcon = p_Icon;
    	// Starts as None; because the field is public, an event receiver can store the chosen
    	// button here.
    	eResult = DialogResult.None;
    }
    /// <summary>
    /// Runs the shorter constructor first; the exception is taken by ref but only read.
    /// </summary>
    public EventMessage(string p_strMessage, string p_strTitre, string p_strDescription, MessageBoxButtons p_Boutton, MessageBoxIcon p_Icon,ref Exception p_Exception)
    	:this(p_strMessage, p_strTitre, p_Boutton, p_Icon)
    {
    	strDescription = p_strDescription;
    	oException = p_Exception;
    }
    }
}
