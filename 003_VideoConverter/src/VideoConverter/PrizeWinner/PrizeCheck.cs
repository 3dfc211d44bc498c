namespace VideoConverter.PrizeWinner
{
	/// <summary>
	/// The prize-winner check asked at start-up before the licence checks. This program holds no prize
	/// list, so no copy is a prize winner and the licence, update and block checks always run.
	/// </summary>
	internal static class PrizeCheck
	{
		public static bool CheckPrizeWinner()
		{
			return false;
		}
	}
}
