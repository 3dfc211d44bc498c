/*
 * Holds three optional subtitle colors (background, border and shadow) and turns which of them are
 * set into parameter strings looked up by numeric id, returning null where the needed color is
 * unset. A color counts as unset when its Color.IsEmpty is true, which is the state of every color
 * in a new instance. Equality and hashing compare all three colors by value, so instances can be
 * compared with == and != or used as hash keys.
 */
using System;
using System.Drawing;

namespace VideoConverter
{
    [Serializable]
    public class SubtitleStyleColors : IEquatable<SubtitleStyleColors>
    {
        /// <summary>
        /// One shared instance, built by the parameterless constructor with every color unset.
        /// </summary>
        public static SubtitleStyleColors Empty = new SubtitleStyleColors();
        private Color textBackColor;
        private Color textBorderColor;
        private Color textShadowColor;

        public bool IsEmpty
        {
            get
            {
                // A single set color makes this false.
                return TextBackColor.IsEmpty && TextBorderColor.IsEmpty && TextShadowColor.IsEmpty;
            }
        }

        public string ParamsBorderStyle
        {
            get
            {
                // Background takes precedence over border. With both set, the id 25678 string is
                // returned. With only the border set, the id 2472 string is returned. The shadow
                // color plays no part here.
                if (!TextBackColor.IsEmpty)
                {
                    return GetString(25678);
                }
                if (!TextBorderColor.IsEmpty)
                {
                    return GetString(2472);
                }
                return null;
            }
        }

        public string ParamsOutLine
        {
            get
            {
                if (!TextBorderColor.IsEmpty)
                {
                    return GetString(26310);
                }
                return null;
            }
        }

        public string ParamsShadow
        {
            get
            {
                if (!TextShadowColor.IsEmpty)
                {
                    // This uses the same id 26310 as ParamsOutLine; the two properties differ only
                    // in which color must be set.
                    return GetString(26310);
                }
                return null;
            }
        }

        public Color TextBackColor
        {
            get
            {
                return this.textBackColor;
            }
            set
            {
                this.textBackColor = value;
            }
        }

        public Color TextBorderColor
        {
            get
            {
                return this.textBorderColor;
            }
            set
            {
                this.textBorderColor = value;
            }
        }

        public Color TextShadowColor
        {
            get
            {
                return this.textShadowColor;
            }
            set
            {
                this.textShadowColor = value;
            }
        }

        public SubtitleStyleColors()
        {
        }

        public bool Equals(SubtitleStyleColors other)
        {
            if ((object)other == null)
            {
                return false;
            }
            if (ReferenceEquals(this, other))
            {
                return true;
            }
            return this.textBackColor.Equals(other.TextBackColor)
                && this.textBorderColor.Equals(other.TextBorderColor)
                && this.textShadowColor.Equals(other.TextShadowColor);
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }
            if (ReferenceEquals(this, obj))
            {
                return true;
            }
            // Requires the exact same runtime type, so an instance of a derived type never equals
            // one of this type.
            if (obj.GetType() != base.GetType())
            {
                return false;
            }
            return this.Equals((SubtitleStyleColors)obj);
        }

        public override int GetHashCode()
        {
            // Computes ((back * 397) XOR border) * 397 XOR shadow; unchecked lets the
            // multiplications wrap on overflow instead of throwing.
            return unchecked(((this.textBackColor.GetHashCode() * 397 ^ this.textBorderColor.GetHashCode()) * 397) ^ this.textShadowColor.GetHashCode());
        }

        public static bool operator ==(SubtitleStyleColors left, SubtitleStyleColors right)
        {
            // object.Equals returns true for two nulls and false when only one side is null;
            // otherwise it calls the Equals(object) override.
            return object.Equals(left, right);
        }

        public static bool operator !=(SubtitleStyleColors left, SubtitleStyleColors right)
        {
            return !object.Equals(left, right);
        }

        public override string ToString()
        {
            // The colors are passed as format arguments 0, 1 and 2 in the order back, border,
            // shadow.
            return string.Format(GetString(26316), this.TextBackColor, this.TextBorderColor, this.TextShadowColor);
        }

        private static string GetString(int id)
        {
            // Every string this class returns is resolved from its id through this call.
            return (string)lluGSQ4VVZC4MXxa9gT.TPsMX64abA0ZD432xn4.a9jSINMp8p(id);
        }
    }
}
