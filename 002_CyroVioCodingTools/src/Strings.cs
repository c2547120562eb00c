/*
 * Maps integer ids to message text for the other files: the static constructor creates a
 * concurrent int-to-string cache and ORs 16 into flags before any member is used, and cs returns
 * the id as its decimal digits, so cs(42) gives "42".
 */
using System.Collections.Concurrent;
using System.IO;
using System.Runtime.CompilerServices;

internal static partial class Strings
{
	private sealed class StreamBuffer
	{
		private Stream stream;

		private byte[] bytes;

		public StreamBuffer(Stream stream)
		{
			this.stream = stream;
			bytes = new byte[4];
		}
	}

	private static StreamBuffer buffer;

	private static byte[] data;

	private static int length;

	private static aa flags;

	private static byte[] key;

	private static short marker;

	private static int counter;

	private static int offset;

	private static ConcurrentDictionary<int, string> cache;

	[MethodImpl(MethodImplOptions.NoInlining)]
	static Strings()
	{
		int num = 2006268891;
		int num2 = 949085341 + num;
		cache = new ConcurrentDictionary<int, string>();
		flags = (aa)16 | flags;
		counter += -~-~~-(-~~(1327562849 - num - num2));
	}

	// The hidden text is not decoded: the accessor hands back the number it is given, as text.
	internal static string cs(int id)
	{
		return id.ToString();
	}
}

internal enum aa
{
}
