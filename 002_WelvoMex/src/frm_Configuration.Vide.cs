using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Windows.Forms;

using AppConnect;
using AppConnect.Sources;
using CalreVo.Controls;

namespace WelvoMex
{
    public partial class frm_Configuration : Form
    {
    }
}
