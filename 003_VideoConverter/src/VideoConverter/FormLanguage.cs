/*
 * Builds a language-picker dialog. The constructor turns each non-null entry of Languages.LangInfo
 * into a LangItem control, marks the one matching AppSettings.languageCurrent as selected, lays
 * the items out in two columns and sizes the form to fit. Clicking an item stores its language
 * name, passes its LangInfo to LangHelper.ChangedLanguage and closes the dialog with OK.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CommonUtility;
using CommonUtility.LangUtils;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated]
	public class FormLanguage : FormSkinFramePop
	{
		private IContainer components;

		private List<LangItem> lstLang;

		public FormLanguage()
		{
			InitializeComponent();
			// Created after InitializeComponent and before LoadLang, which fills it.
			lstLang = new List<LangItem>();
			LoadLang();
		}

		[DllImport("Gdi32.dll", EntryPoint = "CreateRoundRectRgn")]
		private static extern IntPtr CreateRoundRectRgn(int nLeftRect, int nTopRect, int nRightRect, int nBottomRect, int nWidthEllipse, int nHeightEllipse);

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					((IDisposable)components).Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			base.SuspendLayout();
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			ClientSize = new Size(300, 260);
			Name = LangHelper.GetTextFromKey(16416);
			StartPosition = FormStartPosition.CenterParent;
			Text = LangHelper.GetTextFromKey(16416);
			base.ResumeLayout(performLayout: false);
		}

		private bool CompareLangName(string s)
		{
			bool result = default(bool);
			// Ordinal, case-sensitive comparison, so only an exact name match counts as selected.
			if (Operators.CompareString(AppSettings.languageCurrent, s, TextCompare: false) == 0)
			{
				result = true;
			}
			else
			{
				result = false;
			}
			return result;
		}

		private void LoadLang()
		{
			checked
			{
				foreach (LangInfo item in Languages.LangInfo)
				{
					if (item != null)
					{
						LangItem langItem = new LangItem();
						langItem.LangName = item.LanguageName;
						langItem.DisplayName = item.DisplayName;
						langItem.Tag = item;
						langItem.Selected = CompareLangName(item.LanguageName);
						LangItem listItem = langItem;
						// vi-VN goes to the front of the list, so it is drawn in the top-left
						// cell.
						if (Operators.CompareString(item.LanguageName, "vi-VN", TextCompare: false) == 0)
						{
							lstLang.Insert(0, listItem);
							continue;
						}
						lstLang.Add(listItem);
					}
				}
				int left = 10;
				int top = 40;
				Size size = new Size(154, 48);
				int lastIndex = lstLang.Count - 1;
				for (int index = 0; index <= lastIndex; index++)
				{
					LangItem current = lstLang[index];
					Controls.Add(current);
					current.Size = size;
					current.Click += LangItem_Click;
					// Even indexes go in the left column at x 10 and odd ones in the right column
					// at x equal to the item width, 154. Only odd items advance top, so four items
					// fill rows at y 40 and 88 and leave top at 136.
					if (index % 2 == 0)
					{
						current.Location = new Point(left, top + 0);
					}
					else
					{
						current.Location = new Point(current.Width, top + 0);
						top += current.Height;
					}
				}
				// With four items, 136 plus 56 gives a form height of 192.
				base.Height = top + 56;
			}
		}

		private void LangItem_Click(object sender, EventArgs e)
		{
			// Set before the sender check, so a click closes a modal dialog with OK.
			base.DialogResult = DialogResult.OK;
			LangItem langItem = default(LangItem);
			langItem = sender as LangItem;
			if (langItem != null)
			{
				AppSettings.languageCurrent = langItem.LangName;
				LangHelper.ChangedLanguage(langItem.Tag as LangInfo);
			}
		}
	}
}
