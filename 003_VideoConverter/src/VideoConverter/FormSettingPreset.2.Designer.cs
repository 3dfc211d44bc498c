namespace VideoConverter
{
	public partial class FormSettingPreset : FormSkinFramePop
	{
	}
}
