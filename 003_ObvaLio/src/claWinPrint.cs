using System;
using System.Drawing.Printing;
using System.Drawing;
using System.Windows.Forms;
using CalreVo.Kernel;

namespace ObvaLio
{
	/// <summary>
	/// Gestion des impressions.
	/// </summary>
	public class claWinPrint : IDisposable
	{
		#region Variables de la classe
		private claBag _oBag;
		private PrintDocument _PrintDocument;
		private PageSettings _PageSettings = new PageSettings();
		private StringFormat _StringFormat = new StringFormat();
		private int _Paragraph;
		private int _PageNum;
		private int _X;
		private int _Y;
		private float _PrintScale = 1.0f;
		private Rectangle _MarginBounds = new Rectangle(0, 0, 0, 0);
		private CalreVo.Controls.VSRichTextBox _oRichTextBox;
		private frmPrintPreview _frmPreview;
		private ePrintAdjustment _PrintAdjustment = ePrintAdjustment.FitToPage;
		private bool _AdjustmentVisible = false;
		#endregion

		#region Constructeur
		/// <summary>
		/// Constructeur de la classe claWinPrint
		/// </summary>
		/// <param name="p_oBag">Le sac</param>
		/// <param name="p_PrintDocument">L'objet PrintDocument sur le quel va travailler la classe</param>
		public claWinPrint(claBag p_oBag, PrintDocument p_PrintDocument)
		{
			this._oBag = p_oBag;
			this._PrintDocument = p_PrintDocument;

			// Margins are in hundredths of an inch: 0.5 inch left and right, 0.75 inch top, 1 inch
			// bottom. The write cursor starts at the top-left margin corner.
			this._PageSettings.Margins = new Margins(50, 50, 75, 100);
			this._X = _PageSettings.Margins.Left;
			this._Y = _PageSettings.Margins.Top;

			// Text that overflows its box is cut at a character boundary.
			this._StringFormat.Trimming = StringTrimming.Character;
		}
		#endregion

		#region Proprietes
		/// <summary>
		/// Correspond aux paramètres d'impression.
		/// </summary>
		/// <returns>Le PageSettings</returns>
		public PageSettings PageSettings
		{
			get { return this._PageSettings; }
			set
			{
				// Replacing the settings also moves the write cursor to the new top-left margin.
				_PageSettings = value;
				_X = _PageSettings.Margins.Left;
				_Y = _PageSettings.Margins.Top;
			}
		}
		/// <summary>
		/// Lit la position courante dans les paragraphes imprimés.
		/// </summary>
		/// <returns>Le numéro de paragraphe</returns>
		public int Paragraph
		{
			get { return _Paragraph; }
			set { _Paragraph = value; }
		}
		/// <summary>
		/// Lit le numéro de la page courante.
		/// </summary>
		/// <returns>Le numéro de page</returns>
		public int PageNum
		{
			get { return _PageNum; }
			set { _PageNum = value; }
		}
		/// <summary>
		/// Lit ou défini la position sur l'axe X.
		/// </summary>
		public int X
		{
			get { return _X; }
			set { _X = value; }
		}
		/// <summary>
		/// Lit ou défini la position sur l'axe Y.
		/// </summary>
		public int Y
		{
			get { return _Y; }
			set { _Y = value; }
		}
		/// <summary>
		/// L'échelle utilisée pour l'impression
		/// </summary>
		public float PrintScale
		{
			get { return this._PrintScale; }
		}
		/// <summary>
		/// Les marges que le page setting s'est réinitialisé
		/// </summary>
		public Rectangle MarginBounds
		{
			get { return this._MarginBounds; }
		}
		/// <summary>
		/// Lit ouy défini le type d'ajustement
		/// </summary>
		public ePrintAdjustment PrintAdjustment
		{
			get { return this._PrintAdjustment; }
			set { this._PrintAdjustment = value; }
		}
		/// <summary>
		/// lit ou défini si on doit afficher ou non l'option d'ajustement sur la feuille de paramétrage de l'aperçu.
		/// </summary>
		public bool AdjustmentVisible
		{
			get { return _AdjustmentVisible; }
			set { _AdjustmentVisible = value; }
		}
		#endregion

		#region Gestion des impressions
		/// <summary>
		/// Procédure d'ouverture de l'aperçu
		/// </summary>
		public void Ouvrir_Apercu()
		{
			string g_MsgBoxText;

			#region test si imprimante par défaut
			if (!(this._PrintDocument.PrinterSettings.IsValid))
			{
				g_MsgBoxText = this._oBag.Local.GetText(Asy.Id_Res, "_#1342", "L'imprimante par défaut n'est pas valide.");
				// The first open form is the message owner, so at least one form must be open.
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			#endregion

			try
			{
				//' on mets en place l'aperçu
				this._frmPreview = new frmPrintPreview();
			}
			catch (Exception ex)
			{
				g_MsgBoxText = ex.Message;
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			// The handlers are attached before the dialog opens and detached in finally, whether
			// the preview succeeds or throws.
			this._frmPreview.OnReBuild += this.Apercu_OnRebuild;
			this._frmPreview.GetPageCount += this.Apercu_GetPageCount;
			var pframm = this._frmPreview;
			try
			{
				//Clonage du page setting, afin de ne pas modifier le courant pour l'instant.
				this._PrintDocument.DefaultPageSettings = (PageSettings)this._PageSettings.Clone();
				// Counters restart so the page handler begins from the first paragraph and page. A
				// rebuild requested by the preview resets them the same way.
				this._Paragraph = 0;
				this._PageNum = 0;
				pframm.Icon = My.Resources.Images.DirectPlanning;
				pframm.AdjustmentVisible = this._AdjustmentVisible;
				pframm.PrintAdjustment = this._PrintAdjustment;
				pframm.Formulaire_Configurer(ref this._PrintDocument);
				pframm.ShowDialog();

				//On estime que si on passe dans l'aperçu on va modifier le setting original. On le met à jour.
				this._PageSettings.Landscape = this._PrintDocument.DefaultPageSettings.Landscape;
				this._PageSettings.Margins = this._PrintDocument.DefaultPageSettings.Margins;
				this._PrintAdjustment = pframm.PrintAdjustment;
			}
			catch (Exception ex)
			{
				g_MsgBoxText = ex.Message;
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			finally
			{
				try
				{
					this._frmPreview.OnReBuild -= Apercu_OnRebuild;
					this._frmPreview.GetPageCount -= Apercu_GetPageCount;
				}
				catch
				{
				}
				pframm.Dispose();
			}

		}
		/// <summary>
		/// Procédure de l'evenement de demande de re-calcul du document imprimmable.
		/// </summary>
		public void Apercu_OnRebuild()
		{
			this._Paragraph = 0;
			this._PageNum = 0;
			// The adjustment chosen in the preview is taken before the document is rendered again.
			this._PrintAdjustment = this._frmPreview.PrintAdjustment;
		}
		/// <summary>
		/// Procedure de l'evenement de retour de fin de document.
		/// </summary>
		/// <param name="PageCount">Le nombre de page de l'impression</param>
		public void Apercu_GetPageCount(ref int PageCount)
		{
			//On retourne le nbre de page inscrit dans la classe.
			PageCount = this._PageNum;
		}
		/// <summary>
		/// procédure d'impression direct
		/// </summary>
		public void Impression_Directe()
		{
			string g_MsgBoxText;

			//' test si imprimante par défaut
			if (!(this._PrintDocument.PrinterSettings.IsValid))
			{
				g_MsgBoxText = this._oBag.Local.GetText(Asy.Id_Res, "_#1342", "L'imprimante par défaut n'est pas valide.");
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			//' initialisation du printdialog
			PrintDialog g_Print;
			try
			{
				g_Print = new PrintDialog();
			}
			catch (Exception ex)
			{
				g_MsgBoxText = ex.Message;
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			//Impression 
			DialogResult g_Dlg;
			try
			{
				// The settings are cloned for each print, so this print cannot alter
				// _PageSettings.
				this._PrintDocument.DefaultPageSettings = (PageSettings)this._PageSettings.Clone();
				this._Paragraph = 0;
				this._PageNum = 0;
				g_Print.Document = this._PrintDocument;
				g_Dlg = g_Print.ShowDialog();
			}
			catch (Exception ex)
			{
				g_MsgBoxText = ex.Message;
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}
			finally
			{
				// The dialog is disposed before printing. Its choices have already been applied to
				// the PrintDocument assigned to it.
				g_Print.Dispose();
			}

			if (g_Dlg == DialogResult.OK)
			{
				try
				{
					// Any exception from Print is discarded without a message.
					this._PrintDocument.Print();
				}
				catch
				{
				}

			}

		}
		/// <summary>
		/// Procédure pour ouvrir le paramétrage des pages
		/// </summary>
		public void Configurer_Impression()
		{
			PageSetupDialog dialogue = null;

			//'initialisation de la pagesetup dialog
			try
			{
				dialogue = new PageSetupDialog();
				// The dialog works on a clone, so cancelling it or an exception leaves the current
				// settings untouched.
				dialogue.PageSettings = (PageSettings)this.PageSettings.Clone();

				//'Conversion of the values from hundredths of an inch to hundredths of a millimeter for doing the action of the dialog correctly
				dialogue.PageSettings.Margins = PrinterUnitConvert.Convert(dialogue.PageSettings.Margins, PrinterUnit.ThousandthsOfAnInch, PrinterUnit.HundredthsOfAMillimeter);

				if (dialogue.ShowDialog() == DialogResult.OK)
				{
					// This assigns the field, not the property, so _X and _Y are not moved to the
					// new margins here.
					this._PageSettings = (PageSettings)dialogue.PageSettings.Clone();
				}
			}
			catch (Exception ex)
			{
				string g_MsgBoxText = ex.Message;
				MessageBox.Show(Application.OpenForms[0], g_MsgBoxText, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			finally
			{
				dialogue.Dispose();
			}

			//' vider le pagesettings
			dialogue = null;
		}
		#endregion
		#region Aide pour les impressions
		/// <summary>
		/// procédure pour passer à la page suivante
		/// </summary>
		public void NewPage()
		{
			this._PageNum += 1;
		}
		/// <summary>
		/// procédure pour passer au paragraphe suivant
		/// </summary>
		public void NextParagraph()
		{
			this._Paragraph += 1;
		}


		/// <summary>
		/// Fonction de mise à l'échelle avant chaque impression
		/// </summary>
		public void Ajuster_Echelle_Impression(PrintPageEventArgs e, int p_ObjectWidth, int p_ObjectHeight)
		{
			// Resetting first keeps scale transforms from piling up across pages and makes every
			// mode start at a scale of 1. Modes other than Fit and FitToPage therefore print
			// unscaled.
			this.Reinitialiser_Echelle_et_Marges(e);
			//' en mode ajustement on prend le plus petit aux limites du cadre imprimable.
			//' exemple: si la largeur de la table est plus large que le cadre d'impression...
			//' on mets à l'échelle, selon cette largeur pour faire tenir le tableau.
			if (this._PrintAdjustment == ePrintAdjustment.Fit)
			{
				//' A l'amorce on definie le pourcentage à partir de la largeur de la page
				this._PrintScale = (float)(Math.Min((double)e.MarginBounds.Width / p_ObjectWidth, (double)e.MarginBounds.Height / p_ObjectHeight));
			}
				//' par contre dans le cas d'un ajustement sur le ficher on ajuste sur la largeur
				//' pour si il y a beaucoup de ligne on imprimera sur plusieurs pages. Par contre ,
				//' le passage à la ligne de toutes les lignes de la feuille sera éviter.
			else if (this._PrintAdjustment == ePrintAdjustment.FitToPage)
			{
				// Only the width is fitted, so a tall object keeps its height ratio and runs over
				// several pages. With 700 margin width and a 1400 object, the scale is 0.5.
				this._PrintScale = (float)((double)e.MarginBounds.Width / p_ObjectWidth);
			}

			// Output is only ever shrunk, never enlarged. A zero object size gives an infinite or
			// NaN ratio, which fails this test and leaves the scale at 1.
			if (this._PrintScale < 1.0f)
				e.Graphics.ScaleTransform(this._PrintScale, this._PrintScale);
			else
				this._PrintScale = 1.0f;
		}
		/// <summary>
		/// Cette fonction va récupérer la bonne échelle et les bons margesn pour pouvoir les utiliser.
		/// </summary>
		/// <param name="e">Les evenements associés à l'objet Print</param>
		public void Reinitialiser_Echelle_et_Marges(PrintPageEventArgs e)
		{
			e.Graphics.ResetTransform();
			this._MarginBounds = e.MarginBounds;
			this._PrintScale = 1.0f;
		}
		/// <summary>
		/// Procédure d'impression d'un titre au milieu début de page souligné en grand.
		/// </summary>
		public void Imprimer_Titre(PrintPageEventArgs e, string p_Titre)
		{
			//Déclaration des variables
			SolidBrush g_Brush = new SolidBrush(Color.Black);
			Font g_TitleFont = new Font("Arial", 14, FontStyle.Bold);

			//' récupérer les marges pour l'impression
			if (this._MarginBounds.Width == 0)
				this._MarginBounds = e.MarginBounds;

			//' on centre le titre horizontalement
			this._StringFormat.Alignment = StringAlignment.Center;

			//' on le positionne verticalement en haut du cadre à imprimer
			this._StringFormat.LineAlignment = StringAlignment.Near;

			//' dessine le titre
			e.Graphics.DrawString(p_Titre, g_TitleFont, g_Brush, this._MarginBounds, this._StringFormat);

			//' clean up
			g_Brush.Dispose();
			g_TitleFont.Dispose();
		}

		public void Imprimer_Annule(PrintPageEventArgs e)
		{
			Rectangle g_Position = new Rectangle();
			SolidBrush g_Brush = new SolidBrush(Color.Black);
			Font g_Police = new Font("Arial", 20, FontStyle.Bold);
			string g_Texte = string.Empty;

			//' récupérer les marges pour l'impression
			if (this._MarginBounds.Width == 0)
				this._MarginBounds = e.MarginBounds;

			//'On bouche le margeBound S'il est vide
			g_Position.X = this._MarginBounds.X;
			// The text is raised 6 units above the top margin and right aligned, which places it
			// in the top right corner.
			g_Position.Y = this._MarginBounds.Y - 6;
			g_Position.Size = this._MarginBounds.Size;

			this._StringFormat.Alignment = StringAlignment.Far;
			this._StringFormat.LineAlignment = StringAlignment.Near;

			//' dessine le texte
			e.Graphics.DrawString(g_Texte, g_Police, g_Brush, g_Position, this._StringFormat);

			//' clean up
			g_Brush.Dispose();
			g_Police.Dispose();
			g_Police = null;
			g_Brush = null;
		}
		/// <summary>
		/// Procédure pour tracer une ligne par rapport à la position courrante
		/// </summary>
		public void Imprimer_Trait(PrintPageEventArgs e)
		{
			//	' on trace un trait
			Pen g_Pen = new Pen(Color.Black, 2);
			// The rule spans the margins at the current _Y. The cursor then advances 5 units so
			// the next text clears the 2-unit pen.
			e.Graphics.DrawLine(g_Pen, this._MarginBounds.Left, this._Y, this._MarginBounds.Right, this._Y);

			//' on passe à la future positon pour le prochain text
			this._Y += 5;

			//' clean up
			g_Pen.Dispose();
		}
		/// <summary>
		/// Procédure d'impression des haut_de_page
		/// </summary>
		public void Imprimer_haut_page(PrintPageEventArgs e, string p_Texte_Gauche, string p_Texte_Droite)
		{
			SolidBrush g_Brush = new SolidBrush(Color.Black);
			Font g_Police = new Font("Times New Roman", 8);
			Rectangle g_Position;

			string g_Texte;
			if (this._MarginBounds.Width == 0) this._MarginBounds = e.MarginBounds;
			// The header band is one font height tall and sits just above the top margin. Unlike
			// the footer, it is not divided by the print scale.
			g_Position = new Rectangle(this._MarginBounds.Left, this._MarginBounds.Top - g_Police.Height, this._MarginBounds.Width, g_Police.Height);

			g_Texte = p_Texte_Gauche;
			this._StringFormat.Alignment = StringAlignment.Near;
			this._StringFormat.LineAlignment = StringAlignment.Near;
			// Both texts share the same rectangle and differ only in alignment. An empty string is
			// skipped; null throws on Length.
			if (g_Texte.Length > 0) e.Graphics.DrawString(g_Texte, g_Police, g_Brush, g_Position, this._StringFormat);

			this._StringFormat.Alignment = StringAlignment.Far;
			g_Texte = p_Texte_Droite;

			if (g_Texte.Length > 0) e.Graphics.DrawString(g_Texte, g_Police, g_Brush, g_Position, this._StringFormat);

			g_Brush.Dispose();
			g_Police.Dispose();

			g_Police = null;
			g_Brush = null;
		}
		/// <summary>
		/// Procédure d'impression des bas_de_page.
		/// On peut imprimer en plus du texte standard (programme et date), ce qui se trouve en page droite bas de page le nbp (numéro de la page courante).
		/// </summary>
		/// <param name="p_ImprimerNumPage">En cas de true, on imprime le numéro de la page dans le coin inférieur droit</param>
		public void Imprimer_bas_page(PrintPageEventArgs e, bool p_ImprimerNumPage = false)
		{
			SolidBrush g_Brush = new SolidBrush(Color.Black);
			Font g_Police = new Font("Times New Roman", 8);
			Rectangle g_Position;

			string g_Texte;
			if (this._MarginBounds.Width == 0) this._MarginBounds = e.MarginBounds;
			// The Graphics may already be scaled, so dividing by _PrintScale puts the footer at
			// the real bottom margin. At scale 0.5 with Bottom 1000, Y becomes 2010, which lands
			// at 1005 on paper.
			g_Position = new Rectangle((int)(Math.Round(this._MarginBounds.Left / this._PrintScale)), (int)(Math.Round(this._MarginBounds.Bottom / this._PrintScale + 10)), (int)(Math.Round(this._MarginBounds.Width / this._PrintScale)), g_Police.Height);

			g_Texte = "Example Software -  DirectPlanning 4";

			//Précision de version.
			if (this._oBag.Licence.LicenceManager.Eval.Activee)
			{
				g_Texte += "   ( " + this._oBag.Local.GetText(Asy.Id_Res, "_#0518", "VERSION D'EVALUATION") + " )";
			}

			this._StringFormat.Alignment = StringAlignment.Near;
			this._StringFormat.LineAlignment = StringAlignment.Near;
			e.Graphics.DrawString(g_Texte, g_Police, g_Brush, g_Position, this._StringFormat);

			this._StringFormat.Alignment = StringAlignment.Far;
			g_Texte = DateTime.Today.ToShortDateString();
			// The page number is printed only when requested and only after at least one NewPage
			// call.
			if (p_ImprimerNumPage && this._PageNum > 0)
			{
				g_Texte += "  -  " + this._oBag.Local.GetText(Asy.Id_Res, "_#0519", "Page") + " " + this._PageNum.ToString();
			}
			e.Graphics.DrawString(g_Texte, g_Police, g_Brush, g_Position, this._StringFormat);
			g_Brush.Dispose();
			g_Police.Dispose();
		}
		/// <summary>
		/// Fonction d'impression des lignes.
		/// </summary>
		public void Imprimer_Ligne(PrintPageEventArgs e, string p_Texte, float p_FontHeight = 9.0f)
		{
			SolidBrush g_Brush = new SolidBrush(Color.Black);
			Font g_Police = new Font("Times New Roman", p_FontHeight);
			Rectangle g_BoxImpr = new Rectangle();

			//' récupérer les marges pour l'impression
			if (this._MarginBounds.Width == 0) this._MarginBounds = e.MarginBounds;

			//'On vérifie qu'on puisse ecrire positionner une ligne complete jusqu'à la marge basse sinon c'est qu'il faut changer de page.
			if (this._Y + g_Police.Height > this._MarginBounds.Bottom)
			{
				e.HasMorePages = true;
				// The cursor is moved back to the top margin for the next page. _X and _PageNum
				// are left unchanged.
				this._Y = this._MarginBounds.Top;
				return;
			}

			g_BoxImpr.X = this._X;
			g_BoxImpr.Y = this._Y;
			g_BoxImpr.Width = this._MarginBounds.Width;
			g_BoxImpr.Height = this._MarginBounds.Bottom - g_BoxImpr.Y;

			//'Horizontal alignment
			this._StringFormat.Alignment = StringAlignment.Near;

			//'Vertical alignment.
			this._StringFormat.LineAlignment = StringAlignment.Near;

			//'Draws the text
			e.Graphics.DrawString(p_Texte, g_Police, g_Brush, g_BoxImpr, this._StringFormat);

			//'Increments y.
			this._Y += g_Police.Height;

			// _Paragraph counts the lines actually drawn, so it can serve as the resume position
			// after a page break.
			this._Paragraph += 1;

			g_Brush.Dispose();
			g_Police.Dispose();
		}
		#endregion
		#region Text for printing
		/// <summary>
		/// Un nouvel objet texte est crée pour être imprimmé.
		/// </summary>
		public void Nouveau_Texte(string p_Texte = "")
		{
			this._oRichTextBox = new CalreVo.Controls.VSRichTextBox();
			this._oRichTextBox.Text += p_Texte;
		}
		/// <summary>
		/// Ajout d'une chaine de caractère dans l'objet RichText.
		/// </summary>
		public void Ajouter_Texte(string p_Texte)
		{
			// A newline is added only between entries, so the text never starts with a blank line.
			// Nouveau_Texte must run first so that _oRichTextBox exists.
			if (this._oRichTextBox.Text.Length > 0) this._oRichTextBox.Text += Environment.NewLine;
			this._oRichTextBox.Text += p_Texte;
		}
		/// <summary>
		/// Procédure pour imprimer le texte contenu dans le RTF.
		/// </summary>
		public void Imprimer_Texte(PrintPageEventArgs e)
		{
			this._oRichTextBox.Print(e);
		}


		#endregion

		#region Structure des classes

		#region IDisposable Support
		private bool disposedValue = false;
		protected virtual void Dispose(bool disposing)
		{
			if (!this.disposedValue)
			{
				if (disposing)
				{
					

					// Only the rich text box is released. The finalizer path releases nothing but
					// still marks the object disposed.
					if (this._oRichTextBox != null)
					{
						this._oRichTextBox.Dispose();

					}
				}

			}
			this.disposedValue = true;
		}
		~claWinPrint()
		{
			this.Dispose(false);
		}
		public void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}
		#endregion
		#endregion
	}

}
