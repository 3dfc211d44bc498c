// Stand-in for the missing promotion service "PrizeWinner" (the prize-draw check at start-up).
// There is no server to ask, so nobody has won a prize: the main window goes on to its licence check.
namespace PrizeWinner
{
	public static class PrizeCheck
	{
		public static bool CheckPrizeWinner()
		{
			return false;
		}
	}
}
