using System;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Erreur de l'application : un message destiné à l'utilisateur, que l'on peut compléter
    /// (addMessage), et la fonction qui l'a levée (Source).
    /// </summary>
    [Serializable]
    public class claException : Exception
    {
        private string _strMessage;

        public claException(string p_strMessage) : base(p_strMessage)
        {
            _strMessage = p_strMessage;
        }

        public claException(string p_strMessage, string p_strSource) : base(p_strMessage)
        {
            _strMessage = p_strMessage;
            Source = p_strSource;
        }

        /// <summary>
        /// Erreur levée à la place de p_Exception, qui devient son InnerException.
        /// </summary>
        public claException(Exception p_Exception, string p_strSource) : base(p_Exception.Message, p_Exception)
        {
            _strMessage = p_Exception.Message;
            Source = p_strSource;
        }

        public override string Message
        {
            get { return _strMessage; }
        }

        /// <summary>
        /// Ajoute une ligne au message.
        /// </summary>
        public void addMessage(string p_strMessage)
        {
            _strMessage = string.IsNullOrEmpty(_strMessage) ? p_strMessage : _strMessage + Environment.NewLine + p_strMessage;
        }
    }
}
