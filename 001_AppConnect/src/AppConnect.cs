/*
 * Declares the XML-serializable definitions for entities, reference data, process information,
 * markers, technical elements, tasks, their configurable zones, and resources. Each class pairs
 * private fields with public get/set properties, which XmlSerializer reads and writes under the
 * names given in the XmlType attributes. Entities, process information, markers and tasks each own
 * an array of sctZoneParametrable, which their constructors allocate with 11 empty slots. The zone
 * stores its kind as an enum but serializes it as an int.
 */
using System.Xml.Serialization;
using Microsoft.VisualBasic;
using System.Collections.Generic;

using ClosedXML.Excel;
using System.Data.SqlClient;
using System.Windows.Forms;
using ObvaLio;

#region Classes Globales

#region Base et Définition des Zones Paramètrables
/// <summary>
/// Définition d'une entité
/// </summary>
[XmlType("Entité")]
public class sctEntite
{
    private short _shtNumEntite;
    private string _strLibelle;
    private sctZoneParametrable[] _colZC;
    /// <summary>
    /// The constructor gives this the same length as Items, but either setter can replace its array
    /// on its own, so nothing here keeps the two lengths equal.
    /// </summary>
    private bool[] _colLiaisons;

    public short Numero { get { return _shtNumEntite; } set { _shtNumEntite = value; } }
    public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }
    public sctZoneParametrable[] Items { get { return _colZC; } set { _colZC = value; } }
    public bool[] Liaisons { get { return _colLiaisons; } set { _colLiaisons = value; } }

    /// <summary>
    /// The 11 zone slots start as null references, not zone objects, so code reading Items[i] must
    /// handle null until a zone is assigned. The flags start false.
    /// </summary>
    public sctEntite() { _shtNumEntite = 0; _strLibelle = string.Empty; _colZC = new sctZoneParametrable[11]; _colLiaisons = new bool[11]; }
}

/// <summary>
/// Définition d'une donnée de référence
/// </summary>
[XmlType("Donnée_Référence")]
public class sctDonneeReference
{
    private short _shtNumDRef;
    private string _strLibelle;

    public short Numero { get { return _shtNumDRef; } set { _shtNumDRef = value; } }
    public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }

    public sctDonneeReference() { _shtNumDRef = 0; _strLibelle = string.Empty; }
}

/// <summary>
/// Définition d'une information de process
/// </summary>
[XmlType("Information_Process")]
public class sctInformationProcess
{
    private short _shtNumIP;
    private string _strLibelle;
    private sctZoneParametrable[] _colZC;

    public short Numero { get { return _shtNumIP; } set { _shtNumIP = value; } }
    public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }
    public sctZoneParametrable[] Items { get { return _colZC; } set { _colZC = value; } }

    /// <summary>
    /// This has the same 11-slot zone layout as sctEntite, but without the flags array.
    /// </summary>
    public sctInformationProcess() { _shtNumIP = 0; _strLibelle = string.Empty; _colZC = new sctZoneParametrable[11]; }
}

/// <summary>
/// Définition d'un marqueur
/// </summary>
[XmlType("Marqueur")]
public class sctMarqueur
{
    private short _shtNumMarqueur;
    private string _strLibelle;
    private sctZoneParametrable[] _colZC;

    public short Numero { get { return _shtNumMarqueur; } set { _shtNumMarqueur = value; } }
    public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }
    public sctZoneParametrable[] Items { get { return _colZC; } set { _colZC = value; } }

    public sctMarqueur() { _shtNumMarqueur = 0; _strLibelle = string.Empty; _colZC = new sctZoneParametrable[11]; }
}

/// <summary>
/// Définition d'un élément technique
/// </summary>
[XmlType("Element_Technique")]
public class sctElementTechnique
{
    private short _shtNumTech;
    private string _strLibelle;

    public short Numero { get { return _shtNumTech; } set { _shtNumTech = value; } }
    public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }

    public sctElementTechnique() { _shtNumTech = 0; _strLibelle = string.Empty; }
}

/// <summary>
/// Définition d'une tache
/// </summary>
[XmlType("Taches")]
public class sctTache
{
    private sctZoneParametrable[] _colZC;

    public sctZoneParametrable[] Items { get { return _colZC; } set { _colZC = value; } }

    /// <summary>
    /// A task holds only its zone array, which has 11 null slots at creation.
    /// </summary>
    public sctTache() { _colZC = new sctZoneParametrable[11]; }
}

/// <summary>
/// Définition d'une zone Paramètrable
/// </summary>
[XmlType("Zone_Configurable")]
public class sctZoneParametrable
{
    private short _shtNumero;
    private string _strlibelle;
    /// <summary>
    /// This is held as the enum. TypeZone exposes it to XmlSerializer as an int, and its setter
    /// casts without checking, so any integer read from XML is stored, even one that names no
    /// eNumTypeZone member.
    /// </summary>
    private eNumTypeZone _eTypeZone;

    public short Numero { get { return _shtNumero; } set { _shtNumero = value; } }
    public string Libelle { get { return _strlibelle; } set { _strlibelle = value; } }
    
    /// <summary>
    /// Serialize du type de zone avec cast sur int
    /// </summary>
    public int TypeZone { get { return (int)_eTypeZone; } set { _eTypeZone = (eNumTypeZone)value; } }

    /// <summary>
    /// non serialisable du type de zone
    /// </summary>
    [XmlIgnore]
    public eNumTypeZone Type_Zone { get { return _eTypeZone; } set { _eTypeZone = value; } }

    /// <summary>
    /// A new zone defaults to eNumTypeZone.Texte, so reading XML without a TypeZone element yields a
    /// text zone.
    /// </summary>
    public sctZoneParametrable() { _shtNumero = 0; _strlibelle = string.Empty; _eTypeZone = eNumTypeZone.Texte; }
}
#endregion

#region Individus

/// <summary>
/// Description d'une ressource
/// </summary>
[XmlType("Ressource")]
public class sctRessource
{
    private string _strCode;
    private string _strLibelle;
    /// <summary>
    /// This starts as an empty list rather than null, so values can be added to IP_Actif right
    /// after construction.
    /// </summary>
    private List<int> _tabIPActif;
    /// <summary>
    /// The constructor sets this to -1 rather than decimal's default 0, so a resource whose GV was
    /// never assigned reads -1.
    /// </summary>
    private decimal _dblGV;

    public string Code { get { return _strCode; } set { _strCode = value; } }
    public string Libelle { get { return _strLibelle; } set { _strLibelle = value; } }
    public List<int> IP_Actif { get { return _tabIPActif; } set { _tabIPActif = value; } }
    public decimal GV { get { return _dblGV; } set { _dblGV = value; } }

    public sctRessource() { _strCode = string.Empty; _strLibelle = string.Empty; _tabIPActif = new List<int>(); _dblGV = -1; }
}
#endregion
#endregion
