/*
 * A small fixed-size modal dialog that asks for one list item name. Callers may preset the title,
 * prompt and text, show it with ShowDialog, and read EntryName only when the result is OK. OK and
 * Cancel each set DialogResult and close, and Enter and Escape reach them through AcceptButton and
 * CancelButton.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Talbenor.Controls.Designers
{
	public class frmNewListBoxEntry : Form
	{
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.TextBox textBoxNewListItemName;
		private System.Windows.Forms.Label labelNewListItemInfo;
		private System.Windows.Forms.Button btnCancel;
		private System.ComponentModel.IContainer components;

		#region Constructor and Disposal functions

		public frmNewListBoxEntry()
		{
			InitializeComponent();
		}
		#endregion

		#region Members accessors

		/// <summary>
		/// Backed directly by the text box, so a name set before showing becomes the editable
		/// starting text.
		/// </summary>
		public string EntryName
		{
			set
			{
				this.textBoxNewListItemName.Text = value;
			}
			get
			{
				return this.textBoxNewListItemName.Text;
			}
		}

		public string LabelInfo
		{
			set
			{
				this.labelNewListItemInfo.Text = value;
			}
		}
		#endregion

		#region UI Event handling functions
		private void btnOK_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}

		private void frmNewListBoxEntry_Load(object sender, EventArgs e)
		{
			// Focus goes to the text box so typing starts at once.
			this.ActiveControl = this.textBoxNewListItemName;
		}
		#endregion

		#region IDisposable and Windows Designer generated code

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.btnOK = new System.Windows.Forms.Button();
			this.textBoxNewListItemName = new System.Windows.Forms.TextBox();
			this.labelNewListItemInfo = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btnOK
			// 
			this.btnOK.Location = new System.Drawing.Point(113, 58);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(67, 24);
			this.btnOK.TabIndex = 0;
			this.btnOK.Text = "OK";
			this.btnOK.UseVisualStyleBackColor = true;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// textBoxNewListItemName
			// 
			this.textBoxNewListItemName.Location = new System.Drawing.Point(9, 32);
			this.textBoxNewListItemName.Name = "textBoxNewListItemName";
			this.textBoxNewListItemName.Size = new System.Drawing.Size(241, 20);
			this.textBoxNewListItemName.TabIndex = 1;
			// 
			// labelNewListItemInfo
			// 
			this.labelNewListItemInfo.AutoSize = true;
			this.labelNewListItemInfo.Location = new System.Drawing.Point(8, 13);
			this.labelNewListItemInfo.Name = "labelNewListItemInfo";
			this.labelNewListItemInfo.Size = new System.Drawing.Size(172, 13);
			this.labelNewListItemInfo.TabIndex = 2;
			this.labelNewListItemInfo.Text = "Enter the name of the new list item:";
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(183, 58);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(67, 24);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// frmNewListBoxEntry
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(260, 90);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.labelNewListItemInfo);
			this.Controls.Add(this.textBoxNewListItemName);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmNewListBoxEntry";
			this.Text = "New List Item";
			this.Load += new System.EventHandler(this.frmNewListBoxEntry_Load);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion
	}
}
