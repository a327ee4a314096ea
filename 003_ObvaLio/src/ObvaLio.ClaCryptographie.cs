/*
 * Wraps a TripleDESCryptoServiceProvider to encrypt and decrypt strings, carried as Base64
 * ciphertext, or whole streams. A constructor first sets the key and IV: one derives a
 * 24-character key from an 8-character code for the client_serveur domain, the other takes a
 * 24-character key and 8-character vector directly. Each method clears both result strings; a
 * string method then fills one of them, read back through ChaineEncryptee or ChaineDecryptee. The
 * four methods return false instead of throwing. A rejected constructor input only shows a message
 * box and leaves the provider null, so later calls return false.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;

namespace ObvaLio;

// Classe de gestion de cryptage
public class ClaCryptographie : IDisposable
{
    /// <summary>
    /// Results of the last string call; each of the four methods resets both to empty before
    /// working, so a failed call leaves them empty.
    /// </summary>
    private string _chaine_encryptee   = "";
    private string _chaine_decryptee   = "";
    private string _ErrorMsg           = "";
    TripleDESCryptoServiceProvider _TDES_SP;

    #region "Propriétés"

    public string ErrorMsg
    {
        get { return _ErrorMsg; }
    }
    public string ChaineEncryptee
    {
        get { return _chaine_encryptee; }
    }
    public string ChaineDecryptee
    {
        get { return _chaine_decryptee; }
    }
    public TripleDESCryptoServiceProvider TDES_SP
    {
        get { return _TDES_SP; }
    }
    #endregion

    /// <summary>
    /// Constructeur
    /// </summary>
    public ClaCryptographie(eDomaineCrypto p_DomaineCrypto, string p_Cle8)
    {
        // A null p_Cle8 throws here. Any length other than 8 only shows a message, so _TDES_SP
        // stays null and every later method returns false.
        if (p_Cle8.Length != 8)
            MessageBox.Show("[Internal error] Longueur clé erronée !");
        else
        {
            string strCle = "";
            string strVecteurInit = "";
            if (p_DomaineCrypto == eDomaineCrypto.client_serveur)
            {
                // The key interleaves the code's characters in the order 3, 1, 7, 2, 6, 0, 4, 5
                // with fixed characters; the running length goes 6, 11, 14, 17 and finally 24,
                // matching a 24-byte TripleDES key when each code character is one UTF-8 byte.
                strCle = p_Cle8[3].ToString() + "XXXX" + p_Cle8[1].ToString();
                strCle = strCle + "XXX" + p_Cle8[7].ToString() + p_Cle8[2].ToString();
                strCle = strCle + "XX" + p_Cle8[6].ToString();
                strCle = strCle + "X" + p_Cle8[0].ToString() + p_Cle8[4].ToString();
                strCle = strCle + "XXX" + p_Cle8[5].ToString() + "XX=";
                // The IV is a fixed 8-character string, one 8-byte TripleDES block.
                strVecteurInit = "XXXXXXX=";
            }
            else
            {
                // Any other domain returns before the provider is created, leaving _TDES_SP null.
                MessageBox.Show("[Internal error] Domaine Crypto erroné !");
                return;
            }
            // The provider checks sizes itself: a key that encodes to other than 16 or 24 bytes,
            // for instance because of a multi-byte character, makes the Key setter throw out of
            // the constructor.
            _TDES_SP = new TripleDESCryptoServiceProvider();
            // Utilisation d'une clé symétrique de 24 caractères
            _TDES_SP.Key = Encoding.UTF8.GetBytes(strCle);
            // Utilistion d'un vecteur de 8 caractères
            _TDES_SP.IV = Encoding.UTF8.GetBytes(strVecteurInit);
        }
    }

    /// <summary>
    /// Constructeur
    /// </summary>
    public ClaCryptographie(string p_Cle24, string p_Vecteur8)
    {

        // Lengths are counted in characters, but the provider checks bytes after UTF-8 encoding,
        // so a non-ASCII character can pass this test and still make the Key or IV setter throw.
        if (p_Cle24.Length != 24)

            MessageBox.Show("[Internal error] Longueur clé erronée !");

        else if (p_Vecteur8.Length != 8)

            MessageBox.Show("[Internal error] Longueur vecteur erronée !");

        else

        {

            _TDES_SP = new TripleDESCryptoServiceProvider();

            // Utilisation d'une clé symétrique de 24 caractères

            _TDES_SP.Key = Encoding.UTF8.GetBytes(p_Cle24);

            // Utilistion d'un vecteur de 8 caractères

            _TDES_SP.IV = Encoding.UTF8.GetBytes(p_Vecteur8);

        }
    }

    /// <summary>
    /// Destructeur
    /// </summary>
    ~ClaCryptographie()
    {
        // On this path Dispose(false) only sets disposedValue.
        _TDES_SP = null;
        Dispose(false);
    }

    /// <summary>
    /// Encoder une chaine de caractères
    /// </summary>
    public bool EncrypteChaine(string p_chaine_a_encrypter)
    {
        _chaine_decryptee = "";
        _chaine_encryptee = "";
        try
        {
            // Uses the provider's current Key and IV, so a caller that changes them through
            // TDES_SP affects every following call.
            ICryptoTransform EncryptorTransform = _TDES_SP.CreateEncryptor(_TDES_SP.Key,_TDES_SP.IV);

            MemoryStream encryptedStream;
            {
                // A null input throws here and the catch returns false.
                byte[] PlainText = Encoding.UTF8.GetBytes(p_chaine_a_encrypter);

                encryptedStream = new MemoryStream();
                using var encryptor = new CryptoStream(encryptedStream, EncryptorTransform, CryptoStreamMode.Write);
                encryptor.Write(PlainText, 0, PlainText.Length);
                // Padding is added to the last block (PKCS7 by default): 5 input bytes give 8
                // cipher bytes and 12 Base64 characters, and 8 input bytes give 16 cipher bytes
                // and 24 characters.
                encryptor.FlushFinalBlock();
                encryptor.Close();

                // ToArray is valid on a closed MemoryStream, so reading it after Close gets the
                // complete ciphertext.
                _chaine_encryptee = Convert.ToBase64String(encryptedStream.ToArray());
            }
            return true;
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Encrypte un flux
    /// </summary>
    public bool EncrypteFlux(ref Stream p_Flux_Source, ref Stream p_Flux_Destination)
    {
        ICryptoTransform EncryptorTransform;
        byte[] PlainText = Array.Empty<byte>();

        _chaine_decryptee = "";
        _chaine_encryptee = "";
        try
        {
            EncryptorTransform = _TDES_SP.CreateEncryptor(_TDES_SP.Key, _TDES_SP.IV);
            // The source must be seekable; it is rewound so the whole stream is encrypted
            // regardless of its current position.
            p_Flux_Source.Position = 0;
            // This CryptoStream is not disposed, so p_Flux_Destination stays open after the call
            // and the caller can keep using it.
            var encryptor = new CryptoStream(p_Flux_Destination, EncryptorTransform, CryptoStreamMode.Write);
            // Length is cast to int, so a source longer than int.MaxValue bytes gives a negative
            // size, Array.Resize throws and the method returns false.
            Array.Resize(ref PlainText, (int)p_Flux_Source.Length);
            p_Flux_Source.Read(PlainText, 0, (int)p_Flux_Source.Length);
            encryptor.Write(PlainText, 0, PlainText.Length);
            encryptor.FlushFinalBlock();
            return true;
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Decrypte une chaine cryptée
    /// </summary>
    public bool DecrypteChaine(string p_chaine_a_decrypter)
    {
        _chaine_decryptee = "";
        _chaine_encryptee = "";
        try
        {
            // Must use the same Key and IV as the encryption for the padding check below to pass.
            ICryptoTransform DecryptorTransform = _TDES_SP.CreateDecryptor(_TDES_SP.Key,_TDES_SP.IV);

            MemoryStream encryptedStream;
            {
                // Input must be valid Base64; anything else throws FormatException and yields
                // false.
                byte[] PlainText = Convert.FromBase64String(p_chaine_a_decrypter);

                encryptedStream = new MemoryStream();
                using var decryptor = new CryptoStream(encryptedStream, DecryptorTransform, CryptoStreamMode.Write);
                decryptor.Write(PlainText, 0, PlainText.Length);
                // Padding is checked and removed here; a cipher length that is not a multiple of 8
                // bytes or invalid padding throws, and the method returns false.
                decryptor.FlushFinalBlock();
                decryptor.Close();

                // The bytes are read back as UTF-8, mirroring EncrypteChaine.
                _chaine_decryptee = Encoding.UTF8.GetString(encryptedStream.ToArray());
            }
            return true;
        }
        catch
        {
            return false;
        }

    }

    /// <summary>
    /// Stream counterpart of DecrypteChaine: rewinds the source, decrypts all of it into
    /// p_Flux_Destination without closing that stream, and returns false on any exception, such as
    /// invalid padding.
    /// </summary>
    public bool DecrypteFlux(ref Stream p_Flux_Source, ref Stream p_Flux_Destination)
    {
        ICryptoTransform DecryptorTransform;
        byte[] PlainText = Array.Empty<byte>();
        _chaine_decryptee = "";
        _chaine_encryptee = "";
        try
        {
            DecryptorTransform = _TDES_SP.CreateDecryptor(_TDES_SP.Key,_TDES_SP.IV);
            p_Flux_Source.Position = 0;
            var encryptor = new CryptoStream(p_Flux_Destination, DecryptorTransform, CryptoStreamMode.Write);
            Array.Resize(ref PlainText, (int)p_Flux_Source.Length);
            p_Flux_Source.Read(PlainText, 0, (int)p_Flux_Source.Length);
            encryptor.Write(PlainText, 0, PlainText.Length);
            encryptor.FlushFinalBlock();
            return true;
        }
        catch
        {
            return false;
        }
    }

    #region "IDisposable Support"
    // Pour détecter les appels redondants
    private bool disposedValue;

    /// <summary>
    /// Sets disposedValue on every call and has no other effect, so repeated calls are harmless.
    /// </summary>
    protected virtual void Dispose(bool disposing)
    {
        if (!disposedValue)
        {
        }
        disposedValue = true;
    }

    /// <summary>
    /// Suppressing finalization means the finalizer, which nulls _TDES_SP, does not run afterwards.
    /// </summary>
    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
    }
    #endregion
}
