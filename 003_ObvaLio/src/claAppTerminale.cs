using System;

namespace ObvaLio
{
    /// <summary>
    /// The workstation the program is used from: in a remote (terminal) session the client
    /// machine that opened it, otherwise this machine.
    /// </summary>
    public static class claAppTerminale
    {
        /// <summary>Name of the client machine (CLIENTNAME of a remote session), else the machine name.</summary>
        public static string Nom_Client()
        {
            string strClient = Environment.GetEnvironmentVariable("CLIENTNAME");
            return string.IsNullOrEmpty(strClient) ? Environment.MachineName : strClient;
        }
    }
}
