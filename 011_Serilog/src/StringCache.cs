namespace Serilog
{
	internal static class StringCache
	{
		// Hidden-string accessor: the strings stay hidden, so it hands back the number it is given, as text.
		public static string GetString(int id) => id.ToString();
	}
}
