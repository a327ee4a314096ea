using System;
using System.Data;
using System.Windows.Forms;
using AppConnect.Classes;

namespace AppConnect.Sources
{
	// Token: 0x02000019 RID: 25
	public interface ISource
	{
		// Token: 0x06000082 RID: 130
		void Activer(claEnvironnement p_Envrironnement);

		// Token: 0x06000083 RID: 131
		DataSet Apercu_Donnees();

		// Token: 0x06000084 RID: 132
		bool Configuration_Valide();

		// Token: 0x17000010 RID: 16
		// (get) Token: 0x06000085 RID: 133
		Guid GUID { get; }

		// Token: 0x17000011 RID: 17
		// (get) Token: 0x06000086 RID: 134
		int Version { get; }

		// Token: 0x17000012 RID: 18
		// (get) Token: 0x06000087 RID: 135
		// (set) Token: 0x06000088 RID: 136
		string Configuration { get; set; }

		// Token: 0x17000013 RID: 19
		// (get) Token: 0x06000089 RID: 137
		string Libelle { get; }

		// Token: 0x17000014 RID: 20
		// (get) Token: 0x0600008A RID: 138
		eTypeSourceDonnee Type_Source { get; }

		// Token: 0x17000015 RID: 21
		// (get) Token: 0x0600008B RId: 139
		// (set) Token: 0x0600008C RID: 140
		short Numero { get; set; }

		// Token: 0x0600008D RID: 141
		string Converti_OrdreToString(int p_intOrdre);

		// Token: 0x0600008E RID: 142
		Form Formulaire_Configuration();

		// Token: 0x0600008F RID: 143
		bool Ouvrir();

		// Token: 0x06000090 RID: 144
		bool Fermer();

		// Token: 0x06000091 RID: 145
		bool Existe();

		// Token: 0x06000092 RID: 146
		bool Est_Modifier();

		// Token: 0x06000093 RID: 147
		bool Valider();

		// Token: 0x06000094 RID: 148
		bool Initialiser(string w_strConfiguration);

		// Token: 0x06000095 RID: 149
		bool Lire_Donnees(bool p_blnActiveRelation = false);

		// Token: 0x06000096 RID: 150
		bool Executer_Formules();
	}
}
