using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter
{
	[DesignerGenerated]
	public partial class TaskControl : UserControl
	{
		private IContainer components;

		[AccessedThroughProperty("miDoNothing")]
		private MainMenuItem _miDoNothing;

		[AccessedThroughProperty("miShutdown")]
		private MainMenuItem _miShutdown;

		[AccessedThroughProperty("miLock")]
		private MainMenuItem _miLock;

		[AccessedThroughProperty("miSleep")]
		private MainMenuItem _miSleep;

		[AccessedThroughProperty("miQuit")]
		private MainMenuItem _miQuit;

		private static readonly Brush TitleBrush;

		private static readonly Pen LinePen;

		private static readonly StringFormat TitleFormat;

		private int headerHeight;

		private string title;

		private int hoverIndex;

		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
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
			this.miQuit = new MainMenuItem();
			this.miSleep = new MainMenuItem();
			this.miLock = new MainMenuItem();
			this.miShutdown = new MainMenuItem();
			this.miDoNothing = new MainMenuItem();
			this.SuspendLayout();
			this.miSleep.BackColor = Color.Transparent;
			this.miSleep.Font = new Font(Conversions.ToString(GetString(3462)), 8f);
			this.miSleep.HoverImage = null;
			this.miSleep.ImageSize = new Size(18, 18);
			this.miSleep.Location = new Point(0, 170);
			this.miSleep.Name = (string)GetString(14938);
			this.miSleep.NormalImage = null;
			this.miSleep.Size = new Size(180, 40);
			this.miSleep.TabIndex = 3;
			this.miSleep.TextStr = (string)GetString(5804);
			this.miShutdown.BackColor = Color.Transparent;
			this.miShutdown.Font = new Font(Conversions.ToString(GetString(3462)), 8f);
			this.miShutdown.HoverImage = null;
			this.miShutdown.ImageSize = new Size(18, 18);
			this.miShutdown.Location = new Point(0, 80);
			this.miShutdown.Name = (string)GetString(14972);
			this.miShutdown.NormalImage = null;
			this.miShutdown.Size = new Size(180, 40);
			this.miShutdown.TabIndex = 1;
			this.miShutdown.TextStr = (string)GetString(14996);
			this.miLock.BackColor = Color.Transparent;
			this.miLock.Font = new Font(Conversions.ToString(GetString(3462)), 8f);
			this.miLock.HoverImage = null;
			this.miLock.ImageSize = new Size(18, 18);
			this.miLock.Location = new Point(0, 125);
			this.miLock.Name = (string)GetString(14956);
			this.miLock.NormalImage = null;
			this.miLock.Size = new Size(180, 40);
			this.miLock.TabIndex = 2;
			this.miLock.TextStr = (string)GetString(5760);
			this.miDoNothing.BackColor = Color.Transparent;
			this.miDoNothing.Font = new Font(Conversions.ToString(GetString(3462)), 8f);
			this.miDoNothing.HoverImage = null;
			this.miDoNothing.ImageSize = new Size(18, 18);
			this.miDoNothing.Location = new Point(0, 36);
			this.miDoNothing.Name = (string)GetString(15018);
			this.miDoNothing.NormalImage = null;
			this.miDoNothing.Size = new Size(180, 40);
			this.miDoNothing.TabIndex = 0;
			this.miDoNothing.TextStr = (string)GetString(15044);
			this.miQuit.BackColor = Color.Transparent;
			this.miQuit.Font = new Font(Conversions.ToString(GetString(3462)), 8f);
			this.miQuit.HoverImage = null;
			this.miQuit.ImageSize = new Size(18, 18);
			this.miQuit.Location = new Point(0, 213);
			this.miQuit.Name = (string)GetString(14910);
			this.miQuit.NormalImage = null;
			this.miQuit.Size = new Size(180, 40);
			this.miQuit.TabIndex = 4;
			this.miQuit.TextStr = (string)GetString(14926);
			this.AutoScaleDimensions = new SizeF(96f, 96f);
			this.AutoScaleMode = AutoScaleMode.Dpi;
			this.Controls.Add(this.miQuit);
			this.Controls.Add(this.miSleep);
			this.Controls.Add(this.miLock);
			this.Controls.Add(this.miShutdown);
			this.Controls.Add(this.miDoNothing);
			this.Name = (string)GetString(15068);
			this.Size = new Size(182, 258);
			this.ResumeLayout(false);
		}

		internal virtual MainMenuItem miDoNothing
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._miDoNothing;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._miDoNothing = value;
			}
		}

		internal virtual MainMenuItem miShutdown
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._miShutdown;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._miShutdown = value;
			}
		}

		internal virtual MainMenuItem miLock
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._miLock;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._miLock = value;
			}
		}

		internal virtual MainMenuItem miSleep
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._miSleep;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._miSleep = value;
			}
		}

		internal virtual MainMenuItem miQuit
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this._miQuit;
			}
			[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
			set
			{
				this._miQuit = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		static TaskControl()
		{
			TaskControl.LinePen = new Pen(Color.FromArgb(214, 221, 229));
			StringFormat stringFormat = new StringFormat(StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
			stringFormat.Alignment = StringAlignment.Near;
			stringFormat.LineAlignment = StringAlignment.Center;
			TaskControl.TitleFormat = stringFormat;
			TaskControl.TitleBrush = new SolidBrush(Color.FromArgb(102, 102, 102));
		}

		public event EventHandler MenuItemClick;

		public string Title
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.title;
			}
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				if (Operators.CompareString(this.title, value, false) != 0)
				{
					this.title = value;
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public TaskControl()
		{
			this.headerHeight = 36;
			this.title = "";
			this.hoverIndex = -1;
			this.InitializeComponent();
			this.AttachEvents();
			this.ApplyTheme();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplyTheme()
		{
			this.Font = Fonts.Font8;
			this.BackColor = ColorTranslator.FromHtml((string)GetString(5654));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void AttachEvents()
		{
			this.miDoNothing.MouseEnter += delegate(object o, EventArgs e)
			{
				this.hoverIndex = 0;
			};
			this.miShutdown.MouseEnter += delegate(object o, EventArgs e)
			{
				this.hoverIndex = 1;
			};
			this.miLock.MouseEnter += delegate(object o, EventArgs e)
			{
				this.hoverIndex = 2;
			};
			this.miSleep.MouseEnter += delegate(object o, EventArgs e)
			{
				this.hoverIndex = 3;
			};
			this.miQuit.MouseEnter += delegate(object o, EventArgs e)
			{
				this.hoverIndex = 4;
			};
			this.miDoNothing.MouseLeave += delegate(object o, EventArgs e)
			{
				this.hoverIndex = -1;
			};
			this.miShutdown.MouseLeave += delegate(object o, EventArgs e)
			{
				this.hoverIndex = -1;
			};
			this.miSleep.MouseLeave += delegate(object o, EventArgs e)
			{
				this.hoverIndex = -1;
			};
			this.miLock.MouseLeave += delegate(object o, EventArgs e)
			{
				this.hoverIndex = -1;
			};
			this.miQuit.MouseLeave += delegate(object o, EventArgs e)
			{
				this.hoverIndex = -1;
			};
			this.miDoNothing.IsCheckedChanged += new EventHandler(this.MenuItem_IsCheckedChanged);
			this.miShutdown.IsCheckedChanged += new EventHandler(this.MenuItem_IsCheckedChanged);
			this.miLock.IsCheckedChanged += new EventHandler(this.MenuItem_IsCheckedChanged);
			this.miSleep.IsCheckedChanged += new EventHandler(this.MenuItem_IsCheckedChanged);
			this.miQuit.IsCheckedChanged += new EventHandler(this.MenuItem_IsCheckedChanged);
			// A click on a choice is handed on, so the drop-down that hosts this panel can close.
			foreach (MainMenuItem mainMenuItem in new MainMenuItem[] { this.miDoNothing, this.miShutdown, this.miLock, this.miSleep, this.miQuit })
			{
				mainMenuItem.Click += delegate(object o, EventArgs e)
				{
					this.MenuItemClick?.Invoke(o, e);
				};
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UpdateLanguage()
		{
			this.miDoNothing.TextStr = (string)LangHelper.GetLang((string)GetString(15160), (string)GetString(15044));
			this.miShutdown.TextStr = (string)LangHelper.GetLang((string)GetString(5672), (string)GetString(5710));
			this.miLock.TextStr = (string)LangHelper.GetLang((string)GetString(5730), (string)GetString(5760));
			this.miSleep.TextStr = (string)LangHelper.GetLang((string)GetString(5772), (string)GetString(5804));
			this.miQuit.TextStr = (string)LangHelper.GetLang((string)GetString(5818), (string)GetString(5846));
			this.Title = (string)LangHelper.GetLang((string)GetString(15094), (string)GetString(15124));
			this.UpdateSize();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			if (!this.DesignMode)
			{
				this.UpdateLanguage();
			}
			this.UpdateSelectItem();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void MenuItem_IsCheckedChanged(object a, EventArgs e)
		{
			MainMenuItem mainMenuItem = a as MainMenuItem;
			if (mainMenuItem != null)
			{
				Image image;
				if (mainMenuItem.IsChecked)
				{
					image = CommonUtility.Resources.Select_32;
				}
				else
				{
					image = null;
				}
				Image image2 = image;
				mainMenuItem.SetImages(image2, image2);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (!string.IsNullOrEmpty(this.Title))
			{
				e.Graphics.DrawString(this.Title, this.Font, TaskControl.TitleBrush, new Rectangle(12, 0, this.Width, this.headerHeight), TaskControl.TitleFormat);
			}
			e.Graphics.DrawLine(TaskControl.LinePen, 0, this.headerHeight - 1, this.Width, this.headerHeight - 1);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void SaveSelectedItem()
		{
			if (Enum.IsDefined(typeof(AppSettings.FinishTask), this.hoverIndex))
			{
				AppSettings.ConvertFinishTask = this.hoverIndex;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void UpdateSelectItem()
		{
			this.miDoNothing.IsChecked = (AppSettings.ConvertFinishTask == 0);
			this.miShutdown.IsChecked = (AppSettings.ConvertFinishTask == 1);
			this.miLock.IsChecked = (AppSettings.ConvertFinishTask == 2);
			this.miSleep.IsChecked = (AppSettings.ConvertFinishTask == 3);
			this.miQuit.IsChecked = (AppSettings.ConvertFinishTask == 4);
			MainMenuItem[] array = new MainMenuItem[]
			{
				this.miDoNothing,
				this.miShutdown,
				this.miLock,
				this.miSleep,
				this.miQuit
			};
			int i = 0;
			while (i < array.Length)
			{
				MainMenuItem mainMenuItem = array[i];
				Image image;
				if (mainMenuItem.IsChecked)
				{
					image = CommonUtility.Resources.Select_32;
				}
				else
				{
					image = null;
				}
				Image image2 = image;
				mainMenuItem.SetImages(image2, image2);
				i = checked(i + 1);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void UpdateSize()
		{
			this.SuspendLayout();
			int num = 32;
			checked
			{
				if (!string.IsNullOrEmpty(this.Title))
				{
					Graphics graphics = this.CreateGraphics();
					try
					{
						SizeF sizeF = graphics.MeasureString(this.Title, this.Font, 10000, TaskControl.TitleFormat);
						Size size = sizeF.ToSize();
						size.Width += Conversions.ToInteger(Math.Round((double)this.Font.GetHeight()));
						if (num < size.Width)
						{
							num = size.Width;
						}
					}
					finally
					{
						if (graphics != null)
						{
							((IDisposable)graphics).Dispose();
						}
					}
				}
				int num2 = this.headerHeight;
				MainMenuItem[] array = new MainMenuItem[]
				{
					this.miDoNothing,
					this.miShutdown,
					this.miLock,
					this.miSleep,
					this.miQuit
				};
				foreach (MainMenuItem mainMenuItem in array)
				{
					mainMenuItem.Location = new Point(0, num2);
					num2 += mainMenuItem.Height;
					int measureWidth = mainMenuItem.MeasureWidth();
					if (num < measureWidth)
					{
						num = measureWidth;
					}
				}
				this.Size = new Size(num, num2);
				foreach (MainMenuItem mainMenuItem2 in array)
				{
					mainMenuItem2.Width = this.Width;
				}
				this.ResumeLayout();
				this.Invalidate();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetString(int a)
		{
			return StringTable.Get(a);
		}
	}
}
