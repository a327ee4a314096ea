namespace WelvoMex
{
	partial class Sources_Display
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Code généré par le Concepteur de composants

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.vsLine1 = new CalreVo.Controls.VSLine();
			this.listView1 = new CalreVo.Controls.VSListView();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.label1.Location = new System.Drawing.Point(3, 3);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(163, 17);
			this.label1.TabIndex = 1;
			this.label1.Text = "label1";
			// 
			// vsLine1
			// 
			this.vsLine1.ForeColor = System.Drawing.Color.White;
			this.vsLine1.Location = new System.Drawing.Point(4, 16);
			this.vsLine1.Name = "vsLine1";
			this.vsLine1.Size = new System.Drawing.Size(162, 8);
			this.vsLine1.Style = CalreVo.Controls.VSLine.VSLine_STYLE.Horizontal;
			this.vsLine1.TabIndex = 2;
			this.vsLine1.TabStop = false;
			// 
			// listView1
			// 
			this.listView1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
			| System.Windows.Forms.AnchorStyles.Left)));
			this.listView1.CheckBoxes = true;
			this.listView1.Location = new System.Drawing.Point(173, 0);
			this.listView1.Name = "listView1";
			this.listView1.Size = new System.Drawing.Size(221, 101);
			this.listView1.TabIndex = 3;
			this.listView1.UseCompatibleStateImageBehavior = false;
			this.listView1.View = System.Windows.Forms.View.List;
			// 
			// Sources_Display
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.listView1);
			this.Controls.Add(this.vsLine1);
			this.Controls.Add(this.label1);
			this.Name = "Sources_Display";
			this.Size = new System.Drawing.Size(394, 101);
			this.Resize += new System.EventHandler(this.Sources_Display_Resize);
			this.ResumeLayout(false);

		}

		#endregion

		private System.Windows.Forms.Label label1;
		private CalreVo.Controls.VSLine vsLine1;
		private CalreVo.Controls.VSListView listView1;
	}
}
