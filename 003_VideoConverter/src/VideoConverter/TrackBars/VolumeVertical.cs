/*
 * A borderless popup form that holds a vertical trackbar for a 0–100 volume and keeps a companion
 * VolumeVerticalBkg form moving and showing or hiding with it. Trackbar changes are passed on as
 * VolumeValueChanged. Setting Muted raises VolumeMutedChanged. The popup hides itself when it
 * loses activation. Callers place it with SetLocation, which puts its bottom centre just above a
 * given point, allowing for the background's padding.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;

namespace VideoConverter.TrackBars;

public class VolumeVertical : Form
{
	private EventHandler VolumeMutedChangedEvent;

	private EventHandler VolumeValueChangedEvent;

	/// <summary>
	/// Companion background form, owned by this form; OnLocationChanged and OnVisibleChanged keep
	/// its position and visibility in step with this one.
	/// </summary>
	private VolumeVerticalBkg frmBkg;

	private bool bvol;

	private IContainer components;

	[AccessedThroughProperty("trackbar")]
	private Controls.Custom.ucTrackBarVertical _trackbar;

	/// <summary>
	/// The setter moves the ValueChanged handler from the old trackbar to the new one, so only the
	/// current trackbar forwards changes; InitializeComponent assigns through this property, which
	/// attaches the handler.
	/// </summary>
	private Controls.Custom.ucTrackBarVertical trackbar
	{
		get
		{
			return _trackbar;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		set
		{
			EventHandler value2 = OnTrackbarValueChanged;
			if (_trackbar != null)
			{
				_trackbar.ValueChanged -= value2;
			}
			_trackbar = value;
			if (_trackbar != null)
			{
				_trackbar.ValueChanged += value2;
			}
		}
	}

	[DefaultValue(false)]
	public bool Muted
	{
		get
		{
			return bvol;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
			// The event fires only on a real change, so assigning the current value again does
			// nothing.
			if (bvol != value)
			{
				bvol = value;
				UpdateMuteState(bvol);
				if (VolumeMutedChangedEvent != null)
				{
					VolumeMutedChangedEvent(this, EventArgs.Empty);
				}
			}
		}
	}

	public new System.Drawing.Size Size
	{
		get
		{
			return base.Size;
		}
		set
		{
			// Any assigned size is replaced by 26×102, the same dimensions InitializeComponent
			// gives the client area.
			base.Size = new System.Drawing.Size(26, 102);
		}
	}

	public int VolumeValue
	{
		get
		{
			return trackbar.Value;
		}
		set
		{
			// Clamps to the 0–100 range: -5 becomes 0, 150 becomes 100 and 42 stays 42.
			int value2 = 0;
			if (value >= 0)
			{
				value2 = ((value <= 100) ? value : 100);
			}
			trackbar.Value = value2;
		}
	}

	public event EventHandler VolumeMutedChanged
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		add
		{
			EventHandler eventHandler = VolumeMutedChangedEvent;
			// Lock-free add: if another thread swaps the delegate between the read and the
			// CompareExchange, the loop retries with the newer list, so no subscription is lost.
			while (true)
			{
				EventHandler eventHandler2 = eventHandler;
				EventHandler value2 = (EventHandler)Delegate.Combine(eventHandler2, value);
				eventHandler = Interlocked.CompareExchange(ref VolumeMutedChangedEvent, value2, eventHandler2);
				if ((object)eventHandler == eventHandler2)
				{
					break;
				}
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		remove
		{
			EventHandler eventHandler = VolumeMutedChangedEvent;
			while (true)
			{
				EventHandler eventHandler2 = eventHandler;
				EventHandler value2 = (EventHandler)Delegate.Remove(eventHandler2, value);
				eventHandler = Interlocked.CompareExchange(ref VolumeMutedChangedEvent, value2, eventHandler2);
				if ((object)eventHandler == eventHandler2)
				{
					break;
				}
			}
		}
	}

	public event EventHandler VolumeValueChanged
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		add
		{
			EventHandler eventHandler = VolumeValueChangedEvent;
			while (true)
			{
				EventHandler eventHandler2 = eventHandler;
				EventHandler value2 = (EventHandler)Delegate.Combine(eventHandler2, value);
				eventHandler = Interlocked.CompareExchange(ref VolumeValueChangedEvent, value2, eventHandler2);
				if ((object)eventHandler == eventHandler2)
				{
					break;
				}
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		remove
		{
			EventHandler eventHandler = VolumeValueChangedEvent;
			while (true)
			{
				EventHandler eventHandler2 = eventHandler;
				EventHandler value2 = (EventHandler)Delegate.Remove(eventHandler2, value);
				eventHandler = Interlocked.CompareExchange(ref VolumeValueChangedEvent, value2, eventHandler2);
				if ((object)eventHandler == eventHandler2)
				{
					break;
				}
			}
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public VolumeVertical()
	{
		// The background form is created before InitializeComponent because the location and
		// visibility overrides dereference frmBkg.
		frmBkg = new VolumeVerticalBkg();
		InitializeComponent();
		base.Visible = false;
		frmBkg.Owner = this;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void InitializeComponent()
	{
		trackbar = new Controls.Custom.ucTrackBarVertical();
		SuspendLayout();
		trackbar.BackColor = System.Drawing.Color.Transparent;
		trackbar.Cursor = Cursors.Hand;
		trackbar.Location = new System.Drawing.Point(9, 4);
		trackbar.Name = "trackbar";
		trackbar.Size = new System.Drawing.Size(8, 89);
		trackbar.TabIndex = 0;
		AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
		AutoScaleMode = AutoScaleMode.Dpi;
		BackColor = System.Drawing.Color.FromArgb(90, 86, 87);
		ClientSize = new System.Drawing.Size(26, 102);
		Controls.Add(trackbar);
		FormBorderStyle = FormBorderStyle.None;
		MaximizeBox = false;
		MinimizeBox = false;
		Name = "frmVolume";
		ShowIcon = false;
		ShowInTaskbar = false;
		StartPosition = FormStartPosition.Manual;
		Text = "frmVolume";
		ResumeLayout(performLayout: false);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void OnDeactivate(EventArgs e)
	{
		base.OnDeactivate(e);
		// Clicking outside the popup closes it, and the visibility change then also hides the
		// background form.
		Hide();
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void OnLoad(EventArgs e)
	{
		base.OnLoad(e);
		Size = new System.Drawing.Size(26, 102);
		UpdateMuteState(muted: false);
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void OnLocationChanged(EventArgs e)
	{
		base.OnLocationChanged(e);
		VolumeVerticalBkg volumeVerticalBkg = frmBkg;
		// The background sits up and left of this form by the padding, for example Location (100,
		// 200) with a Left and Top padding of 5 puts it at (95, 195); checked arithmetic throws
		// OverflowException instead of wrapping.
		int x = checked(Location.X - VolumeVerticalBkg.ToOwnerPadding.Left);
		System.Drawing.Point location = Location;
		System.Drawing.Point location2 = new System.Drawing.Point(x, checked(location.Y - VolumeVerticalBkg.ToOwnerPadding.Top));
		volumeVerticalBkg.Location = location2;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	protected override void OnVisibleChanged(EventArgs e)
	{
		base.OnVisibleChanged(e);
		frmBkg.Visible = Visible;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void SetLocation(System.Drawing.Point bottomCenter)
	{
		// For a bottomCenter of (300, 500), a Width of 26, a Height of 102 and a Bottom padding of
		// 4, the result is x = 287 and y = 500 - 4 - 102 = 394.
		int x = checked(bottomCenter.X - Width / 2);
		int y = bottomCenter.Y;
		System.Windows.Forms.Padding toOwnerPadding = VolumeVerticalBkg.ToOwnerPadding;
		Location = new System.Drawing.Point(x, checked(y - toOwnerPadding.Bottom - Height));
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void OnTrackbarValueChanged(object sender, EventArgs e)
	{
		// Copies the delegate to a local first, so an unsubscribe on another thread cannot null it
		// between the check and the call.
		EventHandler volumeValueChangedEvent = this.VolumeValueChangedEvent;
		if (volumeValueChangedEvent != null)
		{
			volumeValueChangedEvent(this, EventArgs.Empty);
		}
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void UpdateMuteState(bool muted)
	{
	}
}
