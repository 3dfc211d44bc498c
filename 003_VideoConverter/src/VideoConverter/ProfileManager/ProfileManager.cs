/*
 * Defines two serializable data classes: video profile settings written as XML attributes, and a
 * description of one media stream. ProfileVideo keeps every setting as a string, but its equality
 * and hash look only at Codec, ignoring case. StreamInfo compares all four of its fields and
 * converts implicitly to and from the FFMpeg library's StreamInfo type, so values can pass between
 * the two. Each constructor calls the partial OnCreate hook first.
 */
using System;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using AssemConverter.Media.FFMpeg;
using StreamInfo_NET = AssemConverter.Media.FFMpeg.StreamInfo;

namespace VideoConverter.ProfileManager
{
    [Serializable()]
    public partial class ProfileVideo : IEquatable<ProfileVideo>
    {
        [XmlAttribute()]
        public string Codec;
        [XmlAttribute()]
        public string Height;
        [XmlAttribute()]
        public string Width;
        [XmlAttribute()]
        public string FrameRate;
        [XmlAttribute()]
        public string BitRate;
        [XmlAttribute()]
        public string FrameSize;
        [XmlAttribute()]
        public string Name;

        partial void OnCreate();

        public ProfileVideo()
        {
            OnCreate();
        }

        /// <summary>
        /// Runs OnCreate before copying, so copied values overwrite anything the hook set; a null
        /// source leaves every field unset.
        /// </summary>
        public ProfileVideo(ProfileVideo other)
        {
            OnCreate();
            if(other != null)
            {
                Codec = other.Codec;
                Name = other.Name;
                Height = other.Height;
                Width = other.Width;
                FrameRate = other.FrameRate;
                BitRate = other.BitRate;
                FrameSize = other.FrameSize;
            }
        }

        /// <summary>
        /// Only Codec decides equality, compared ordinally without case, so "H264" and "h264"
        /// profiles are equal even when sizes or bit rates differ.
        /// </summary>
        public bool Equals(ProfileVideo other)
        {
            if(other == null)
            {
                return false;
            }

            if(ReferenceEquals(this, other))
            {
                return true;
            }

            return string.Equals(Codec, other.Codec, StringComparison.OrdinalIgnoreCase);
        }

        public override bool Equals(object obj)
        {
            if(ReferenceEquals(null, obj))
            {
                return false;
            }

            if(ReferenceEquals(this, obj))
            {
                return true;
            }

            // Requires the exact same runtime type, so a derived instance never equals a base
            // instance here.
            return obj.GetType() == this.GetType() && Equals((ProfileVideo)obj);
        }

        public override int GetHashCode()
        {
            // Uses the same case-insensitive comparer as Equals, so equal profiles always share a
            // hash; a null Codec hashes to 0.
            return (Codec != null ? StringComparer.OrdinalIgnoreCase.GetHashCode(Codec) : 0);
        }

        public static bool operator ==(ProfileVideo left, ProfileVideo right)
        {
            // The static object.Equals handles null on either side before calling the virtual
            // Equals.
            return Equals(left, right);
        }

        public static bool operator !=(ProfileVideo left, ProfileVideo right)
        {
            return !Equals(left, right);
        }
    }

    [Serializable()]
    public partial class StreamInfo : IEquatable<StreamInfo>
    {
        [CLSCompliant(false)]
        public AVCodecID CodecID;
        public string CodecName;
        public int Index;
        public string Language;

        partial void OnCreate();

        public StreamInfo()
        {
            OnCreate();
        }

        /// <summary>
        /// Equal only when codec id, codec name, index and language all match; the strings are
        /// compared ordinally and case-sensitively.
        /// </summary>
        public bool Equals(StreamInfo other)
        {
            bool Function;
            if(other != null)
            {
                if((object)this == other)
                {
                    Function = true;
                }
                else if(CodecID == other.CodecID
                        && string.Equals(CodecName, other.CodecName)
                        && Index == other.Index
                        && string.Equals(Language, other.Language))
                {
                    Function = true;
                }
                else
                {
                    Function = false;
                }
            }
            else
            {
                Function = false;
            }
            return Function;
        }

        public override bool Equals(object obj)
        {
            bool Function;
            if((object)this != obj)
            {
                if(obj != null)
                {
                    if(obj.GetType() != GetType())
                    {
                        Function = false;
                    }
                    else
                    {
                        Function = Equals((StreamInfo)obj);
                    }
                }
                else
                {
                    Function = false;
                }
            }
            else
            {
                Function = true;
            }
            return Function;
        }

        public override int GetHashCode()
        {
            // Mixes the fields by repeated multiply-by-141 and XOR; unchecked lets overflow wrap
            // instead of throwing. A null string adds the integer value of AV_CODEC_ID_NONE. Every
            // field that Equals checks is hashed, so equal streams share a hash.
            unchecked
            {
                int Function;
                Function = ((((int)CodecID * 141)
                             ^ (CodecName != null
                                 ? CodecName.GetHashCode()
                                 : (int)AVCodecID.AV_CODEC_ID_NONE))
                            * 141
                            ^ Index)
                           * 141
                           ^ (Language != null ? Language.GetHashCode() : (int)AVCodecID.AV_CODEC_ID_NONE);
                return Function;
            }
        }

        public static bool operator ==(StreamInfo left, StreamInfo right)
        {
            return Equals(left, right);
        }

        [CLSCompliant(false)]
        public static implicit operator StreamInfo_NET(StreamInfo info)
        {
            // A null wrapper becomes a null library object instead of throwing.
            if(info != null)
            {
                return new StreamInfo_NET {
                    stream_index = info.Index,
                    language = info.Language,
                    codec_name = info.CodecName,
                    codec_id = info.CodecID
                };
            }
            else
            {
                return null;
            }
        }

        [CLSCompliant(false)]
        public static implicit operator StreamInfo(StreamInfo_NET info)
        {
            // Copies the four library fields into their counterparts; the stream_index maps to
            // Index.
            return new StreamInfo {
                Index = info.stream_index,
                Language = info.language,
                CodecName = info.codec_name,
                CodecID = info.codec_id
            };
        }

        public static bool operator !=(StreamInfo left, StreamInfo right)
        {
            return !Equals(left, right);
        }

        public override string ToString()
        {
            string Function;
            // For language "eng", codec "aac" and index 1 this gives "eng aac(1)"; with no
            // language it gives " aac(1)[No Language]", keeping the leading space.
            Function = Language + " " + CodecName + "(" + Index + ")" + (string.IsNullOrEmpty(Language)
                            ? "[No Language]"
                            : string.Empty);
            return Function;
        }
    }
}
