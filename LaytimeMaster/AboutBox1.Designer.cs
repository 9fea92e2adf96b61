namespace LaytimeMaster 
{
	using System;
	using System.Diagnostics;
	using System.Drawing;
	using System.Resources;
	using System.Windows.Forms;
	public sealed partial class AboutBox1 : System.Windows.Forms.Form
	{
	
		public AboutBox1()
		{
			this.Load += AboutBox1_Load;
			this.InitializeComponent();
		}
	
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
	
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components = null;
	
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AboutBox1));
			this.Description2Label = new Label();
			this.DescriptionLabel = new Label();
			this.TrademarkLabel = new Label();
			this.CopyrightLabel = new Label();
			this.LabelVersion = new Label();
			this.LabelProductName = new Label();
			this.OKButton = new Button();
			this.PictureBox1 = new PictureBox();
			((System.ComponentModel.ISupportInitialize)this.PictureBox1).BeginInit();
			this.SuspendLayout();
			//
			//Description2Label
			//
			this.Description2Label.AutoSize = true;
			this.Description2Label.Location = new Point(145, 56);
			this.Description2Label.Name = "Description2Label";
			this.Description2Label.Size = new Size(230, 13);
			this.Description2Label.TabIndex = 13;
			this.Description2Label.Text = "Integral component of Telmevio Master Suite.";
			//
			//DescriptionLabel
			//
			this.DescriptionLabel.AutoSize = true;
			this.DescriptionLabel.Location = new Point(145, 42);
			this.DescriptionLabel.Name = "DescriptionLabel";
			this.DescriptionLabel.Size = new Size(286, 13);
			this.DescriptionLabel.TabIndex = 12;
			this.DescriptionLabel.Text = "Full-featured laytime calculator and laytime statement editor.";
			//
			//TrademarkLabel
			//
			this.TrademarkLabel.AutoSize = true;
			this.TrademarkLabel.Location = new Point(145, 152);
			this.TrademarkLabel.Name = "TrademarkLabel";
			this.TrademarkLabel.Size = new Size(384, 13);
			this.TrademarkLabel.TabIndex = 11;
			this.TrademarkLabel.Text = "Laytime Master and Telmevio Master Suite are trademarks of Telmevio, LLC.";
			//
			//CopyrightLabel
			//
			this.CopyrightLabel.AutoSize = true;
			this.CopyrightLabel.Location = new Point(145, 119);
			this.CopyrightLabel.Name = "CopyrightLabel";
			this.CopyrightLabel.Size = new Size(197, 13);
			this.CopyrightLabel.TabIndex = 10;
			this.CopyrightLabel.Text = "Copyright © 2007-2022 Telmevio, LLC";
			//
			//LabelVersion
			//
			this.LabelVersion.AutoSize = true;
			this.LabelVersion.Location = new Point(145, 85);
			this.LabelVersion.Margin = new Padding(6, 0, 3, 0);
			this.LabelVersion.MaximumSize = new Size(0, 17);
			this.LabelVersion.Name = "LabelVersion";
			this.LabelVersion.Size = new Size(42, 13);
			this.LabelVersion.TabIndex = 7;
			this.LabelVersion.Text = "Version";
			this.LabelVersion.TextAlign = ContentAlignment.MiddleLeft;
			//
			//LabelProductName
			//
			this.LabelProductName.AutoSize = true;
			this.LabelProductName.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.LabelProductName.Location = new Point(145, 25);
			this.LabelProductName.Margin = new Padding(6, 0, 3, 0);
			this.LabelProductName.MaximumSize = new Size(0, 17);
			this.LabelProductName.Name = "LabelProductName";
			this.LabelProductName.Size = new Size(0, 17);
			this.LabelProductName.TabIndex = 6;
			this.LabelProductName.Text = "Laytime Master";
			this.LabelProductName.TextAlign = ContentAlignment.MiddleLeft;
			//
			//OKButton
			//
			this.OKButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this.OKButton.DialogResult = DialogResult.Cancel;
			this.OKButton.Location = new Point(260, 193);
			this.OKButton.Name = "OKButton";
			this.OKButton.Size = new Size(75, 23);
			this.OKButton.TabIndex = 8;
			this.OKButton.Text = "&OK";
			//
			//PictureBox1
			//
			this.PictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("PictureBox1.Image")));
			this.PictureBox1.Location = new Point(12, 25);
			this.PictureBox1.Name = "PictureBox1";
			this.PictureBox1.Size = new Size(124, 169);
			this.PictureBox1.TabIndex = 14;
			this.PictureBox1.TabStop = false;
			//
			//AboutBox1
			//
			this.AutoScaleDimensions = new SizeF(6.0F, 13.0F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size(594, 228);
			this.Controls.Add(this.PictureBox1);
			this.Controls.Add(this.Description2Label);
			this.Controls.Add(this.DescriptionLabel);
			this.Controls.Add(this.TrademarkLabel);
			this.Controls.Add(this.CopyrightLabel);
			this.Controls.Add(this.LabelVersion);
			this.Controls.Add(this.LabelProductName);
			this.Controls.Add(this.OKButton);
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AboutBox1";
			this.Padding = new Padding(9);
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.Text = "About Laytime Master";
			((System.ComponentModel.ISupportInitialize)this.PictureBox1).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		internal Label Description2Label;
		internal Label DescriptionLabel;
		internal Label TrademarkLabel;
		internal Label CopyrightLabel;
		internal Label LabelVersion;
		internal Label LabelProductName;
		internal Button OKButton;
		internal PictureBox PictureBox1;
	}
}
