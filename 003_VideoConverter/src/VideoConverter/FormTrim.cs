using Framework.Controls;
using VideoConverter.Controls;

namespace VideoConverter
{
    public partial class FormTrim : FormSkinFramePop
    {
    }
}
