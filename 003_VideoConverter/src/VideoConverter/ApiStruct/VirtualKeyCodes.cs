namespace VideoConverter.ApiStruct;

/// <summary>
/// Windows virtual-key codes passed to FunApi.GetKeyState.
/// </summary>
public enum VirtualKeyCodes
{
	VK_LBUTTON = 0x01
}
