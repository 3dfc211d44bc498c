namespace VideoConverter
{
	/// <summary>A watermark row whose input can be opened for editing (FormEdit.bsWatermark_CurrentChanged).</summary>
	internal interface IModalPanelBase
	{
		object LayoutData { get; }

		void SetModalVisible(bool visible);
	}
}
