/*
 * Sets up an empty DPI-scaled window whose caption comes from LangHelper key 40205, and on
 * disposal releases its component container before handing off to the base form.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated]
	public class FormImportFile : Form
	{
		private IContainer components;

		[MethodImpl(MethodImplOptions.NoInlining)]
		public FormImportFile()
		{
			InitializeComponent();
		}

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
				// Placed in finally so the base form is disposed even if disposing the container
				// throws.
				base.Dispose(disposing);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			components = new Container();
			AutoScaleMode = AutoScaleMode.Dpi;
			Text = LangHelper.GetTextFromKey(40205);
		}
	}
}
