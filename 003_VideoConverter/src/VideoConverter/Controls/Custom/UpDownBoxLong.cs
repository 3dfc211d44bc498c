/*
 * Declares a long-valued up-down box, adding no members to its generic base.
 */
#region Using Directives

using System;

#endregion

namespace VideoConverter.Controls.Custom
{
    [CLSCompliant(false)]
    public class UpDownBoxLong : UpDownBox<long>
    {
    }
}
