using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;

namespace VideoConverter
{
	public partial class ConvertItem : UserControl
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void UpdateProgressDisplay()
		{
			TaskItem taskItem = this.TaskItem_;
			TaskItem.TaskState state = this.TaskItem_.ConvertState;
			ucProgressBar ucProgressBar = this.progressbar;
			int value;
			if (taskItem != null)
			{
				value = checked((int)bkkpssoKkmwwuEm517y(taskItem.Progress));
			}
			else
			{
				value = 0;
			}
			ucProgressBar.Value = value;
			// taskItem is dereferenced here with no null check, so the zero fallback above only
			// covers the bar value; a null TaskItem_ would already have failed at the ConvertState
			// read before it.
			TimeSpan elapsedTime = taskItem.ElapsedTime;
			TimeSpan remainingTime = taskItem.RemainingTime;
			// Only waiting, converting and suspended jobs get their percentage and time text
			// refreshed; in any other state the bar value is set but the labels keep their last
			// text.
			if (this.TaskItem_.ConvertState != TaskItem.TaskState.Waiting
				&& this.TaskItem_.ConvertState != TaskItem.TaskState.Converting
				&& this.TaskItem_.ConvertState != TaskItem.TaskState.ConvertSuspend)
			{
				return;
			}
			object stateText = (this.TaskItem_.ConvertState == TaskItem.TaskState.Waiting) ? IyElQ2AItMrDhHkOrbO(3740) : IyElQ2AItMrDhHkOrbO(3716);
			PyCFq3o3lsAYD3dNbSq(stateText, "");
			// The percentage is recomputed from the bar rather than from taskItem.Progress, so it
			// reflects whatever value the bar holds after the assignment above.
			int progressbarValue = checked((int)this.progressbar.Value);
			int minValue = this.progressbar.MinValue;
			// The range is MaxValue minus MinValue; if they are equal the division below is by
			// zero, and the double division then gives a non-finite result instead of throwing.
			int maxValue = checked((int)this.progressbar.MaxValue);
			// Percentage is the bar's position within its range, e.g. value 30 with min 0 and max
			// 120 gives 30 / 120 * 100 = 25.
			CCj5tYAlTgmM7b5miOd(this.lbpercent, CRFK0xoWEyyZ7niquKg(IyElQ2AItMrDhHkOrbO(3758), HVpgMnovM4LiwvOMclm(checked((double)(progressbarValue - minValue) / (double)(maxValue - minValue)) * 100.0)));
			// Hours come from TotalHours rather than Hours, so a span over a day still shows its
			// full hour count, e.g. 26 hours 5 minutes shows 26 hours rather than 2.
			string text = (string)utVcyIo6NErk8FsuQEo(IyElQ2AItMrDhHkOrbO(3764), checked(new object[]
			{
				PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(3874), IyElQ2AItMrDhHkOrbO(3900)),
				(int)bkkpssoKkmwwuEm517y(elapsedTime.TotalHours),
				elapsedTime.Minutes,
				elapsedTime.Seconds,
				PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(3154), IyElQ2AItMrDhHkOrbO(3928)),
				(int)bkkpssoKkmwwuEm517y(remainingTime.TotalHours),
				remainingTime.Minutes,
				remainingTime.Seconds
			}));
			CCj5tYAlTgmM7b5miOd(this.lbremainingTime, text);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void InitializeAppearance()
		{
			RNk5uyo5AVWWvquW6dQ(this, JVYTrIotFGC5ZWUFvxP());
			IdXmamk5K8dt5CMgBlU(this, qj7cS7ozDoYrlolnTrI(IyElQ2AItMrDhHkOrbO(3960)));
			IdXmamk5K8dt5CMgBlU(this.pnlEdit, qj7cS7ozDoYrlolnTrI(IyElQ2AItMrDhHkOrbO(3978)));
			HYHfLEA9v1V0gVUxUhJ(this.btnPlay, new Size(49, 50));
			// Centres the play button horizontally in the thumbnail panel, and vertically in the
			// part of it left above the edit panel's height.
			Tqs3B2A2ow8OQrHAkZD(this.btnPlay, checked(new Point((int)bkkpssoKkmwwuEm517y((OkiCv5mZGRtsrtiOvQW(this.pnlThumb) - OkiCv5mZGRtsrtiOvQW(this.btnPlay)) / 2.0), (int)bkkpssoKkmwwuEm517y((ItpwBWm24yZMfe4tWKY(this.pnlThumb) - ItpwBWm24yZMfe4tWKY(this.pnlEdit) - ItpwBWm24yZMfe4tWKY(this.btnPlay)) / 2.0))));

			btnPlay.ImageNormal = (Image)H1oNZkmII0NEWWceRAA();
			btnPlay.ImageHover = (Image)rW95CQmg17WDDt9aDp2();
			btnPlay.ImageDown = (Image)QNlU5Rm9PyXEsyyXqa9();
			vM0AA7mndKwOYVLdfuo(btnPlay, imgThumb);

			btnTrim.ImageNormal = (Image)i5fD1lmG1kKF5xXbFpk();
			btnTrim.ImageHover = (Image)GVLqlnm0eZnbITOHLt9();
			btnTrim.ImageDown = (Image)vDSCNwmC1iMTrlHQYM8();

			btnCrop.ImageNormal = (Image)RPhZMrmF53eNFAJWYP1();
			btnCrop.ImageHover = (Image)Rnkg4ZmBH6bHfaiwhnD();
			btnCrop.ImageDown = (Image)vKp1GxmbFFKB7nnLk9E();

			btnEffect.ImageNormal = (Image)VBcRarmlQXp8ZXc8iwn();
			btnEffect.ImageHover = (Image)wHkt2im1lZ6qdh4fL0R();
			btnEffect.ImageDown = (Image)SBP2mKmpgbl29c9OrK1();

			qRhK2So8pevG5k7xWr3(pnlSrcInfo, BorderStyle.None);
			qRhK2So8pevG5k7xWr3(pnlDestInfo, BorderStyle.None);

			btnRemove.ImageNormal = (Image)JkU8G6mSX9rSwk4lRZg();
			btnRemove.ImageHover = (Image)hWAxthmcs2T9NZhZsto();
			btnRemove.ImageDown = (Image)MMf3DqmNp99FEWAqMLD();

			z2T4ZroX6auHfeKtnMY(imgSuccess, drdDgumdWME39JDJAf9());
			z2T4ZroX6auHfeKtnMY(imgGo, BMYjsnm8V7cHmpgkYvq());

			progressbar.ProgressBackImage = (Bitmap)INaRcrmMT3Yxd0WxXoB();
			progressbar.ForeImage = (Bitmap)Hn1VtImqRVoRmoIfTA9();

			// The audio and subtitle pickers are given the same colour settings so the two look
			// alike; the remaining calls differ only in the last few members each sets.
			zO8tTeoGM72xOmFiAoC(cmbAudio, JWvFQPAs9BPewjW3SqK(55, 51, 52));
			IdXmamk5K8dt5CMgBlU(cmbAudio, JWvFQPAs9BPewjW3SqK(63, 58, 59));
			fImKuHo9Qh9RJc0TaoM(cmbAudio, JWvFQPAs9BPewjW3SqK(63, 58, 59));
			tR3LTyoCbsN1R9JRlfT(cmbAudio, YGJm27ABskRidmuLNUk());
			eju54KAvoJ8dtghDrRH(cmbAudio, JWvFQPAs9BPewjW3SqK(47, 43, 44));
			Clg4fco0G6ojMf2c9UH(cmbAudio, JWvFQPAs9BPewjW3SqK(55, 51, 52));
			nL8wbronhw9oGFA6Enm(cmbAudio, JWvFQPAs9BPewjW3SqK(70, 66, 67));
			U6UPGDAWcIobIhOtUK7(cmbAudio, JWvFQPAs9BPewjW3SqK(53, 51, 51));
			dBc4qfAHLyRFhpOySLk(cmbAudio, JWvFQPAs9BPewjW3SqK(53, 51, 51));
			d5Udo9oF0gPUBaCCwqa(cmbAudio, YGJm27ABskRidmuLNUk());
			QPYiRZAzw4RG92KADvN(cmbAudio, YGJm27ABskRidmuLNUk());
			PrElQuAX334O3HQj6gH(cmbAudio, JWvFQPAs9BPewjW3SqK(219, 106, 74));
			gcXWnIoBe8VABHI4XrP(cmbAudio, LZEHFqmQ7qHr5vLndr4());
			RjOWIIARKEwwlUrCA71(cmbAudio, bDwdadmOWSGyrkucbtj());
			jLfCZtAY2Lg1FZpdyog(cmbAudio, CcQbQ7msQhH5jexAlMd());

			// Only the subtitle picker gets this horizontal padding of 2 on each side.
			BmfQWeAAQrFOnrZmfGh(cmbSubtitle, new Padding(2, 0, 2, 0));
			zO8tTeoGM72xOmFiAoC(cmbSubtitle, JWvFQPAs9BPewjW3SqK(55, 51, 52));
			IdXmamk5K8dt5CMgBlU(cmbSubtitle, JWvFQPAs9BPewjW3SqK(63, 58, 59));
			fImKuHo9Qh9RJc0TaoM(cmbSubtitle, JWvFQPAs9BPewjW3SqK(63, 58, 59));
			tR3LTyoCbsN1R9JRlfT(cmbSubtitle, YGJm27ABskRidmuLNUk());
			eju54KAvoJ8dtghDrRH(cmbSubtitle, JWvFQPAs9BPewjW3SqK(47, 43, 44));
			Clg4fco0G6ojMf2c9UH(cmbSubtitle, JWvFQPAs9BPewjW3SqK(55, 51, 52));
			nL8wbronhw9oGFA6Enm(cmbSubtitle, JWvFQPAs9BPewjW3SqK(70, 66, 67));
			U6UPGDAWcIobIhOtUK7(cmbSubtitle, JWvFQPAs9BPewjW3SqK(53, 51, 51));
			dBc4qfAHLyRFhpOySLk(cmbSubtitle, JWvFQPAs9BPewjW3SqK(53, 51, 51));
			d5Udo9oF0gPUBaCCwqa(cmbSubtitle, YGJm27ABskRidmuLNUk());
			QPYiRZAzw4RG92KADvN(cmbSubtitle, YGJm27ABskRidmuLNUk());
			PrElQuAX334O3HQj6gH(cmbSubtitle, JWvFQPAs9BPewjW3SqK(219, 106, 74));
			gcXWnIoBe8VABHI4XrP(cmbSubtitle, R8oGQtmfj6ZcYPlLjQP());
			jLfCZtAY2Lg1FZpdyog(cmbSubtitle, CcQbQ7msQhH5jexAlMd());
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ApplyLanguage()
		{
			CCj5tYAlTgmM7b5miOd(lbFileName, GfkBOome7lIJBuNXuqk(HN47qTmJRuwD4m1bR2s(TaskItem_.FileInfo)));
			drH1YxAobPgCygaY1QL(btnSize, PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(3996), IyElQ2AItMrDhHkOrbO(3240)));
			drH1YxAobPgCygaY1QL(btnConvert, PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(4008), IyElQ2AItMrDhHkOrbO(2178)));
			VOpn61mjqF9GPtNQxRG(ToolTip1, btnTrim, PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(4026), IyElQ2AItMrDhHkOrbO(4038)));
			VOpn61mjqF9GPtNQxRG(ToolTip1, btnCrop, PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(4050), IyElQ2AItMrDhHkOrbO(4062)));
			VOpn61mjqF9GPtNQxRG(ToolTip1, btnEffect, PyCFq3o3lsAYD3dNbSq(IyElQ2AItMrDhHkOrbO(4074), IyElQ2AItMrDhHkOrbO(4090)));
			// Layout runs after the captions are set, since the new text can change control widths
			// that the positions below depend on.
			ArrangeLayout();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ArrangeLayout()
		{
			// The layout pass is wrapped in this call and the matching one at the end, so every
			// move is made between them.
			tZR1GykWXwWEvlMIhB7(this);
			int spacing = 15;
			Size size = ghU6Zwm4FGYhdJi8nKp(this);
			int width = size.Width;
			GehrYSmaAE1xYdFafTl(pnlThumb, 10);
			// Each panel is placed relative to the one before it, so this order matters: moving a
			// line above the one it reads from uses a stale position.
			GehrYSmaAE1xYdFafTl(pnlSrcInfo, checked(qQaTLQm79131AjEEgTE(pnlThumb) + spacing));
			GehrYSmaAE1xYdFafTl(lbFileName, xN3VpYmrS43bBJRpUq1(pnlSrcInfo));
			// The arrow sits midway between the end of the source panel and the start of the
			// destination panel, e.g. ends at 300 and starts at 400 give 350.
			GehrYSmaAE1xYdFafTl(imgGo, checked((int)bkkpssoKkmwwuEm517y((qQaTLQm79131AjEEgTE(pnlSrcInfo) + xN3VpYmrS43bBJRpUq1(pnlDestInfo)) / 2.0)));
			GehrYSmaAE1xYdFafTl(progressbar, checked(xN3VpYmrS43bBJRpUq1(pnlSrcInfo) - 5));
			GehrYSmaAE1xYdFafTl(lbpercent, checked(qQaTLQm79131AjEEgTE(progressbar) + 2));
			nE7HVumAsyGwodiWwXV(lbpercent, dV6lYFmkRVA8M0rOEBd(progressbar));
			GehrYSmaAE1xYdFafTl(lbremainingTime, xN3VpYmrS43bBJRpUq1(pnlDestInfo));
			// Keeps the convert button 5 pixels from the control's right edge for the current
			// width.
			GehrYSmaAE1xYdFafTl(btnConvert, checked(width - 5 - OkiCv5mZGRtsrtiOvQW(btnConvert)));
			// The state label starts one third of the way across the convert button.
			GehrYSmaAE1xYdFafTl(lbstate, checked((int)bkkpssoKkmwwuEm517y(xN3VpYmrS43bBJRpUq1(btnConvert) + OkiCv5mZGRtsrtiOvQW(btnConvert) / 3.0)));
			GehrYSmaAE1xYdFafTl(imgSuccess, checked(xN3VpYmrS43bBJRpUq1(lbstate) + 5));
			JWorL8moJa8eo1Upccw(this);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Updates()
		{
			// The refresh runs on a new thread, so gu must marshal any control access back to the
			// UI thread.
			pKFXiroP9jr8tkAl91n(new Thread(new ThreadStart(gu)));
		}
	}
}
