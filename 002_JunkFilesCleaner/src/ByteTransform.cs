/// <summary>
/// Rewrites data in place and returns the same array: each byte is XORed with key[1] and with a mix
/// of the previous input byte and a linear congruential keystream.
/// </summary>
internal static class ByteTransform
{
    public static byte[] Transform(byte[] key, byte[] data)
    {
        byte seed = key[1];
        int length = data.Length;
        byte previous = (byte)((length + 0xB) ^ (seed + 7));
        uint state = ((uint)key[0] | ((uint)key[2]) << 8) + ((uint)previous << 3);
        ushort bits = 0;
        for (int i = 0; i < length; i++)
        {
            if ((i & 1) == 0)
            {
                // Each step feeds two bytes, low byte first.
                state = state * 0x343FD + 0x269EC3;
                bits = (ushort)(state >> 0x10);
            }
            byte low = (byte)bits;
            bits = (ushort)(bits >> 8);
            byte current = data[i];
            data[i] = (byte)((current ^ seed) ^ (byte)((previous + 3) ^ low));
            previous = current;
        }
        return data;
    }
}
