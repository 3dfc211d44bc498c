/*
 * Handles a conversion list row's output-size dialog, its selection and hover painting, and the
 * start of its conversion. ShowOutputSizeDialog builds an estimate of the output file from the
 * item's task, shows it in a modal dialog, and writes the chosen bitrates and size back to both
 * the task and the item. Changes to Selected or ControlState invalidate the control, so
 * OnPaintBackground repaints the row and its two info panels in the matching colors.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Linq;
using System.Reactive.Linq;
using Utils;
using AppCore;
using AssemConverter;
using System.Runtime.CompilerServices;

namespace VideoConverter
{
    public partial class ConvertItem : UserControl
    {
		/// <summary>
		/// Returns without showing anything for a null item or task, for audio outputs whose codec
		/// is in the first list, and for video outputs whose codec is in the second list. Codec
		/// names are compared in lower case, and a null name counts as empty.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
        void ShowOutputSizeDialog(TaskItem item)
        {
			if (item == null || item.Task == null)
			{
				return;
			}

			if (item.IsToAudio)
			{
				var fixed_size_acodecs = new[] { "acodec_placeholder_1", "acodec_placeholder_2", "acodec_placeholder_3", "acodec_placeholder_4" };
				if (fixed_size_acodecs.Contains((item.Task.out_acname ?? string.Empty).ToLower()))
				{
					return;
				}
			}
			else
			{
				var fixed_size_vcodecs = new[] { "vcodec_placeholder_1" };
				if (fixed_size_vcodecs.Contains((item.Task.out_vcname ?? string.Empty).ToLower()))
				{
					return;
				}
			}

			var task = item.Task;

			AssemConverter.Media.FFMpeg.OutputMediaFileInfo s = null;

			long ticks;

			var task_clip_time_list = task.clip_time_list;
			// With clips, the clip durations are multiplied by 10 to get ticks. For example, clips
			// of 2,000,000 and 3,000,000 give 50,000,000 ticks, which is 5 s. Without clips, the
			// input duration is divided by pts_rate, so 60 s at a rate of 2 gives 30 s.
			if (task_clip_time_list != null && task_clip_time_list.Any())
			{
				ticks = task_clip_time_list.Sum(x => x.Duration) * 10L;
			}
			else
			{
				ticks = Convert.ToInt64(item.InDuration.Ticks / task.pts_rate);
			}

			TimeSpan d = TimeSpan.FromTicks(ticks);

			// Bitrates are turned into whole kbps, so 128000 becomes 128. Video bitrate is 0 for
			// audio outputs and whenever qscale is 0 or more.
			s = new AssemConverter.Media.FFMpeg.OutputMediaFileInfo
			{
				Width = item.IsToAudio ? 0 : task.out_reso_w,
				Height = item.IsToAudio ? 0 : task.out_reso_h,
				Framerate = item.IsToAudio ? 0 : task.out_framerate,
				Duration = d.TotalSeconds,
				Audio_bitrate = (int)Math.Round(task.out_abitrate / 1000.0),
				Video_bitrate = item.IsToAudio || task.qscale >= 0 ? 0 : (int)Math.Round(task.out_vbitrate / 1000.0),
				ACodec_name = task.out_acname,
				VCodec_name = task.out_vcname
			};

			var owner = FindForm();
			if (owner == null)
			{
				return;
			}

			FormConvertSizeLimit frmch = null;
			try
			{
				frmch = new FormConvertSizeLimit
				{
					Custom = item.CustomVideoBitRate != null || item.CustomAudioBitRate != null,
					CustomSize = s.OutputSize,
					CustomSizeMin = Math.Floor(s.MinVideoOutputSize),
					CustomSizeMax = Math.Ceiling(s.MaxVideoOutputSize),
				};
				// The handler is attached before the owner is disabled, so closing the dialog
				// always re-enables the owner form.
				frmch.FormClosed += (sender, e) => owner.Enabled = true;
				owner.Enabled = false;

				if (frmch.ShowDialog(owner) == DialogResult.OK)
				{
					// Custom mode reads the bitrates held by s after the new size is assigned,
					// turns them back from kbps to bps, and stores them on both task and item.
					// Quality -1 marks the item as custom.
					if (frmch.Custom)
					{
						s.OutputSize = frmch.CustomSize;

						var video_bitrate = s.Video_bitrate * 1000;
						task.out_vbitrate = video_bitrate;
						item.CustomVideoBitRate = video_bitrate;

						var audio_bitrate = s.Audio_bitrate * 1000;
						task.out_abitrate = audio_bitrate;
						item.CustomAudioBitRate = audio_bitrate;

						item.Quality = -1;
					}
					else
					{
						// Clearing both custom bitrates and restoring the global quality returns
						// the item to its preset settings.
						item.CustomVideoBitRate = null;
						item.CustomAudioBitRate = null;

						item.Quality = ConverterManager.Quality;
					}

					item.OutputMediaFileSize = (long)Math.Round(s.OutputSize);

					pnlDestInfo.TaskItemOutFilesize(item);
				}
			}
			finally
			{
				// Disposes the dialog even if showing it or applying its result throws.
				if (frmch != null) frmch.Dispose();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			// In the designer the runtime wiring and Setup are skipped.
			if (DesignMode)
			{
				return;
			}

			pnlSrcInfo.TaskItemInInfo(TaskItem_);
			MouseLeave += ConvertItem_MouseLeave;
			Setup();
		}

        public bool Selected
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get => _selected;
			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				// Invalidates only on a real change, which avoids needless repaints.
				if (_selected != value)
				{
					_selected = value;
					Invalidate();
				}
			}
		}

        public ControlState ControlState
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _state;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set
            {
                if (_state != value)
                {
                    _state = value;
                    Invalidate();
                }
            }
        }

		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);

			Graphics g = e.Graphics;
			Rectangle r = ClientRectangle;

			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
			g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;

			Color backColor;
			// Selected takes precedence over hover. Only these two states set the child panels'
			// colors.
			if (Selected)
			{
				backColor = Color.FromArgb(53, 51, 51);
				pnlSrcInfo.BackColor = Color.FromArgb(61, 57, 58);
				pnlDestInfo.BackColor = Color.FromArgb(61, 57, 58);
			}
			else if (ControlState == ControlState.Hover)
			{
				backColor = ColorTranslator.FromHtml("#000000");
				pnlSrcInfo.BackColor = Color.FromArgb(70, 66, 67);
				pnlDestInfo.BackColor = Color.FromArgb(70, 66, 67);
			}
			else
			{
				backColor = Color.FromArgb(61, 57, 58);
			}

			using (var br = new SolidBrush(backColor))
			{
				g.FillRectangle(br, r);
			}

			// Draws a one-pixel separator along the bottom row of the client area.
			g.DrawLine(new Pen(Color.FromArgb(47, 43, 44)), new Point(0, r.Bottom - 1), new Point(r.Right - 1, r.Bottom - 1));

			g.Flush();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void RegisterChildControl(Control control)
		{
		}

		/// <summary>
		/// These wrappers let other code raise the control's protected mouse handlers as if the
		/// event had happened on this control.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void InvokeMouseDown(MouseEventArgs args)
		{
			OnMouseDown(args);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void InvokeMouseEnter(EventArgs eventArgs)
		{
			OnMouseEnter(eventArgs);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void InvokeMouseLeave(EventArgs args)
		{
			OnMouseLeave(args);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void InvokeMouseUp(MouseEventArgs args)
		{
			OnMouseUp(args);
		}

		/// <summary>
		/// Hands the conversion to the item's task with the given temporary directory.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void StartConvert(string tempDir = null, bool merge = false)
		{
			TaskItem_.DoConvert(tempDir);
		}
	}
}
