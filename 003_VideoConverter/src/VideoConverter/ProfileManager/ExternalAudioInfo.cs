/*
 * Holds the path and duration of an external audio track in a serializable form, with implicit
 * conversions to and from the AssemConverter.Media.FFMpeg type of the same name. Identity rests
 * only on AudioPath, compared without regard to case. Duration is carried along but ignored by
 * Equals and GetHashCode. Converting null in either direction yields null.
 */
using System;
using AssemConverter.Media;
using AssemConverter.Media.FFMpeg;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter.ProfileManager
{
	[Serializable]
	public class ExternalAudioInfo : IEquatable<ExternalAudioInfo>
	{
		public ExternalAudioInfo()
		{
		}

		/// <summary>
		/// Passing null leaves the defaults: a null path and a zero duration.
		/// </summary>
		public ExternalAudioInfo(ExternalAudioInfo other)
		{
			if ((object)other != null)
			{
				AudioPath = other.AudioPath;
				Duration = other.Duration;
			}
		}

		public string AudioPath;
		public long Duration;

		public bool Equals(ExternalAudioInfo other)
		{
            bool result;
			if ((object)this == (object)other)
			{
				result = true;
			}
			else
			{
				if ((object)other == null)
				{
					result = false;
				}
				else
				{
					// Duration is not compared. For example, "C:\a.mp3" and "c:\A.MP3" with
					// different durations are equal.
					result = string.Equals(AudioPath, other.AudioPath, StringComparison.OrdinalIgnoreCase);
				}
			}
			return result;
		}

		public override bool Equals(object obj)
		{
			bool result;
			if (obj == null)
			{
				result = false;
			}
			else
			{
				if ((object)this == obj)
				{
					result = true;
				}
				else
				{
					// An exact runtime type match is required, so derived instances never compare
					// equal to this type.
					if (obj.GetType() != GetType())
					{
						result = false;
					}
					else
					{
						result = Equals((ExternalAudioInfo)obj);
					}
				}
			}
			return result;
		}

		public override int GetHashCode()
		{
            int result;
			if (AudioPath != null)
			{
				// This must use the same case-insensitive comparer as Equals, or equal instances
				// could land in different hash buckets.
				result = StringComparer.OrdinalIgnoreCase.GetHashCode(AudioPath);
			}
			else
			{
				result = 0;
			}
			return result;
		}

		public static bool operator ==(ExternalAudioInfo left, ExternalAudioInfo right)
		{
			return object.Equals(left, right);
		}

		[CLSCompliant(false)]
		public static implicit operator ExternalAudioInfo(AssemConverter.Media.FFMpeg.ExternalAudioInfo info)
		{
            ExternalAudioInfo result;
			if ((object)info != null)
			{
				ExternalAudioInfo externalAudioInfo = new ExternalAudioInfo();
				// Both fields are copied as-is; the result is a new instance that shares nothing
				// mutable with the source.
				externalAudioInfo.AudioPath = info.audio_path;
				externalAudioInfo.Duration = info.duration;
				result = externalAudioInfo;
			}
			else
			{
				result = null;
			}
			return result;
		}

		[CLSCompliant(false)]
		public static implicit operator AssemConverter.Media.FFMpeg.ExternalAudioInfo(ExternalAudioInfo info)
		{
            AssemConverter.Media.FFMpeg.ExternalAudioInfo result;
			if ((object)info != null)
			{
				// The FFMpeg type's constructor takes the path first and then the duration.
				result = new AssemConverter.Media.FFMpeg.ExternalAudioInfo(info.AudioPath, info.Duration);
			}
			else
			{
				result = null;
			}
			return result;
		}

		public static bool operator !=(ExternalAudioInfo left, ExternalAudioInfo right)
		{
			return !object.Equals(left, right);
		}

		public override string ToString()
		{
            string result;
			if (AudioPath != null)
			{
				// Only the file name is shown; for example, "C:\music\track.mp3" displays as
				// "track.mp3". Without a path, the default object text is used.
				result = System.IO.Path.GetFileName(AudioPath);
			}
			else
			{
				result = base.ToString();
			}
			return result;
		}
	}
}
