/*
 * Wraps a single string so it can be compared, hashed and displayed as a value. Equality and
 * hashing both follow the wrapped string with a case-sensitive comparison, and the == and !=
 * operators route through the same Equals logic. ToString turns four known keywords into localized
 * text through LangHelper and shows any other value unchanged.
 */
using System;
using CommonUtility;
using Microsoft.VisualBasic.CompilerServices;

namespace VideoConverter.ProfileManager
{
	public class DisplayString : IEquatable<DisplayString>
	{
		public readonly string Value;

		public DisplayString(string value)
		{
			Value = value;
		}

		public override bool Equals(object obj)
		{
			bool result;
			if (obj == null)
			{
				result = false;
			}
			else if ((object)this == obj)
			{
				result = true;
			}
			else
			{
				// An exact runtime type match is required, so an instance of a derived type never
				// equals a plain DisplayString.
				if (!(obj.GetType() == GetType()))
				{
					result = false;
				}
				else
				{
					result = Equals((DisplayString)obj);
				}
			}
			return result;
		}

		public bool Equals(DisplayString other)
		{
			bool result;
			if ((object)other == null)
			{
				result = false;
			}
			else if ((object)this == (object)other)
			{
				result = true;
			}
			else
			{
				// Ordinal and case-sensitive, so "Once" and "once" differ; two instances whose
				// Value is null are equal.
				result = string.Equals(Value, other.Value);
			}
			return result;
		}

		public override int GetHashCode()
		{
			int result;
			// A null Value hashes to 0, which keeps hashing consistent with null-valued instances
			// being equal.
			if (Value != null)
			{
				result = Value.GetHashCode();
			}
			else
			{
				result = 0;
			}
			return result;
		}

		public static bool operator ==(DisplayString left, DisplayString right)
		{
			// object.Equals handles null on either side before calling the virtual Equals.
			return object.Equals(left, right);
		}

		public static bool operator !=(DisplayString left, DisplayString right)
		{
			return !object.Equals(left, right);
		}

		public override string ToString()
		{
			string result;
			string value = Value;
			// Only exact, case-sensitive keyword matches are translated; for example "once" is
			// shown as the text for key "oneweek", with "once" as the fallback.
			if (Operators.CompareString(value, "always", false) != 0)
			{
				if (Operators.CompareString(value, "once", false) != 0)
				{
					if (Operators.CompareString(value, "never", false) != 0)
					{
						if (Operators.CompareString(value, "blendave", false) != 0)
						{
							result = Value;
						}
						else
						{
							result = (string) LangHelper.GetLang("blend", "blend");
						}
					}
					else
					{
						result = (string) LangHelper.GetLang("nofill", "never");
					}
				}
				else
				{
					result = (string) LangHelper.GetLang("oneweek", "once");
				}
			}
			else
			{
				result = (string) LangHelper.GetLang("allways", "always");
			}
			return result;
		}
	}
}
