using System;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using VideoConverter.Controls;

namespace VideoConverter
{
	public partial class ConvertItem : UserControl
	{
		private void OnConvertStateChanged()
		{
			var state = TaskItem_.ConvertState;
			switch (state)
			{
				case TaskItem.TaskState.Valid:
					progressbar.Visible = false;
					progressbar.Value = 0;
					progressbar.MaxValue = 10000;
					lbpercent.Visible = false;
					lbremainingTime.Visible = false;
					lbstate.Visible = false;
					imgSuccess.Visible = false;
					pnlcmbs.Visible = true;
					btnConvert.Visible = true;
					btnConvert.Text = "开始转码";
					btnConvert.Tag = 0;
					btnConvert.Enabled = true;
					btnCrop.Enabled = true;
					btnEffect.Enabled = true;
					btnTrim.Enabled = true;
					btnPlay.Enabled = true;
					btnRemove.Enabled = true;
					break;

				case TaskItem.TaskState.Waiting:
					pnlcmbs.Visible = false;
					progressbar.Visible = true;
					progressbar.Value = 0;
					btnPlay.Visible = false;
					btnRemove.Visible = false;
					progressbar.MaxValue = 10000;
					lbpercent.Visible = false;
					lbstate.Visible = true;
					btnConvert.Text = "取消";
					lbstate.Text = "等待中...";
					imgSuccess.Visible = false;
					btnConvert.Tag = 1;
					btnConvert.Enabled = false;
					btnCrop.Enabled = false;
					btnEffect.Enabled = false;
					btnTrim.Enabled = false;
					btnPlay.Enabled = false;
					btnRemove.Enabled = false;
					break;

				case TaskItem.TaskState.Converting:
					lbpercent.Visible = true;
					btnConvert.Enabled = true;
					lbstate.Text = "正在转码...";
					break;

				case TaskItem.TaskState.ConvertSuspend:
					progressbar.Visible = true;
					btnPlay.Visible = false;
					break;

				case TaskItem.TaskState.ConvertSuccessful:
					progressbar.Visible = false;
					progressbar.Value = 0;
					progressbar.MaxValue = 10000;
					lbpercent.Visible = false;
					lbremainingTime.Visible = false;
					pnlcmbs.Visible = true;
					btnConvert.Visible = true;
					btnConvert.Text = "开始转码";
					btnConvert.Tag = 0;
					btnConvert.Enabled = true;
					btnCrop.Enabled = true;
					btnEffect.Enabled = true;
					btnTrim.Enabled = true;
					btnPlay.Enabled = true;
					btnRemove.Enabled = true;
					lbstate.Visible = true;
					lbstate.Text = "已经转码";
					imgSuccess.Visible = true;
					imgSuccess.Image = Properties.Resources.Regicon_ok;
					{
						var bounds = ClientRectangle;
						if (bounds.Contains(PointToClient(MousePosition)))
						{
							btnPlay.Visible = true;
							btnRemove.Visible = true;
						}
					}
					break;

				case TaskItem.TaskState.ConvertFailed:
					pnlcmbs.Visible = true;
					progressbar.Visible = false;
					lbpercent.Visible = false;
					lbremainingTime.Visible = false;
					lbstate.Visible = true;
					btnConvert.Text = "开始转码";
					btnConvert.Tag = 0;
					btnConvert.Enabled = true;
					btnCrop.Enabled = true;
					btnEffect.Enabled = true;
					btnTrim.Enabled = true;
					btnPlay.Enabled = true;
					btnRemove.Enabled = true;
					lbstate.Text = "转码失败";
					imgSuccess.Visible = true;
					imgSuccess.Image = Properties.Resources.Regicon_fail;
					{
						var bounds = ClientRectangle;
						if (bounds.Contains(PointToClient(MousePosition)))
						{
							btnPlay.Visible = true;
							btnRemove.Visible = true;
						}
					}
					break;
			}

			if (TaskItem_.Task.video_stream == -1)
				cmbSubtitle.Enabled = false;
			else
				cmbSubtitle.Enabled = true;

			Invalidate();
		}

		private void btnStop_Click(object a, EventArgs e)
		{
			var button = a as ImageButton;
			if (Convert.ToDouble(button.Tag) != 0d)
			{
				if (ConverterConfig.ConfirmOnStop && FormMsgBox.Show(ParentForm, "你确定要删除该项目？", "确认删除", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
					return;

				ConverterManager.StopConverterOne(this);
				button.Tag = 0;
				progressbar.Visible = false;
				progressbar.Value = 0;
				progressbar.MaxValue = 10000;
				lbpercent.Visible = false;
				lbremainingTime.Visible = false;
				lbstate.Visible = false;
				imgSuccess.Visible = false;
				pnlcmbs.Visible = true;
				btnConvert.Text = "开始转码";
				btnCrop.Enabled = true;
				btnEffect.Enabled = true;
				btnTrim.Enabled = true;
				btnPlay.Enabled = true;
				btnRemove.Enabled = true;
			}
			else
			{
				Task.Factory.StartNew(new Action(StartConvertThis));
				button.Tag = 1;
			}
		}

		private void btnConvert_Click(object a, EventArgs e)
		{
			btnStop_Click(a, e);
		}

		private void pnlDestInfo_Paint(object a, PaintEventArgs e)
		{
			if (a is Control)
			{
				pnlDestInfo.TaskItemOutInfo(TaskItem_);
			}
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			this.ControlState = VideoConverter.ControlState.Hover;
			btnPlay.Visible = true;
			btnRemove.Visible = true;
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			// Moving onto a child (the play or remove button) leaves the row too; it stays hovered.
			if (ClientRectangle.Contains(PointToClient(MousePosition)))
				return;
			this.ControlState = VideoConverter.ControlState.Normal;
			btnPlay.Visible = false;
			btnRemove.Visible = false;
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
		}

		private void pnlTask_MouseEnter(object a, EventArgs e)
		{
			if (!Enabled)
				return;
			this.ControlState = VideoConverter.ControlState.Hover;
			btnPlay.Visible = true;
			btnRemove.Visible = true;
		}

		private void pnlpreview_MouseEnter(object a, EventArgs e)
		{
			if (!Enabled)
				return;
			this.ControlState = VideoConverter.ControlState.Hover;
			btnRemove.Visible = true;
			btnPlay.Visible = true;
		}

		private Image CreateStretchedImage(Bitmap a, int e, int g)
		{
			if (a == null) return null;
			int left = 0;
			e += 1;
			var bitmap = new Bitmap(e, g);
			using (var graphics = Graphics.FromImage(bitmap))
			{
				var rectangle = new Rectangle(0, 0, left, g);
				var rectangle2 = new Rectangle(e - left, 0, left, g);
				var rectangle3 = new Rectangle(rectangle.Width, 0, e - rectangle.Width - rectangle2.Width, g);
				using (var bitmap2 = new Bitmap(a.Width, a.Height / 2))
				using (var graphics2 = Graphics.FromImage(bitmap2))
				{
					graphics2.DrawImage(a, new Rectangle(0, 0, bitmap2.Width, bitmap2.Height), 0, 0, a.Width, a.Height, GraphicsUnit.Pixel);
					graphics.DrawImage(bitmap2, rectangle, 0, 0, left, g, GraphicsUnit.Pixel);
					using (var bitmap3 = new Bitmap(1, g))
					using (var graphics3 = Graphics.FromImage(bitmap3))
					{
						graphics3.DrawImage(bitmap2, new Rectangle(0, 0, bitmap3.Width, bitmap3.Height), left + 1, 0, 1, g, GraphicsUnit.Pixel);
						graphics.FillRectangle(new TextureBrush(bitmap3), rectangle3);
						graphics.DrawImage(bitmap2, rectangle2, bitmap2.Width - left, 0, left, g, GraphicsUnit.Pixel);
					}
				}
			}
			return bitmap;
		}
	}
}
