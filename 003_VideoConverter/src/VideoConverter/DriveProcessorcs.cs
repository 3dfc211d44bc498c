using System.IO;
using System.Linq;

namespace VideoConverter;

/// <summary>
/// Drive helpers for the default output folders (ConverterConfig.Load).
/// </summary>
public static class DriveProcessorcs
{
	/// <summary>
	/// Root folder of the ready fixed drive with the most free space.
	/// </summary>
	public static string GetDriveFreeSpace()
	{
		return DriveInfo.GetDrives()
			.Where(d => d.DriveType == DriveType.Fixed && d.IsReady)
			.OrderByDescending(d => d.AvailableFreeSpace)
			.Select(d => d.RootDirectory.FullName)
			.FirstOrDefault() ?? Path.GetPathRoot(Path.GetTempPath());
	}
}
