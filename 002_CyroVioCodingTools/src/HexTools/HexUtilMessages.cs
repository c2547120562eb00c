/*
 * Message texts for the validation errors that HexUtil's members raise. They are private constants
 * of the partial class, so only HexUtil's own code can use them.
 */
namespace CyroVio.CodingTools.HexTools
{
    public static partial class HexUtil
    {
        #region Messages
        private const string HexMessage_ValidationError = "The value is not a valid hex number.";
        private const string HexMessage_BitTotalPositive = "The total number of bits must be greater than zero.";
        /// <summary>
        /// The bit-total message requires more than zero, but this text allows a count of zero.
        /// </summary>
        private const string HexMessage_BitCountPositive = "The bit count must not be negative.";
        private const string HexMessage_BitStartIndexPositive = "The start index must not be negative.";
        /// <summary>
        /// Together with the next message, this states the bit-range rule. With 8 bits in total,
        /// start 4 with count 4 fits, start 4 with count 5 exceeds the total, and start 8 is out of
        /// range.
        /// </summary>
        private const string HexMessage_BitStartLessTotal = "The start index must be less than the total number of bits.";
        private const string HexMessage_BitCountLessTotal = "The start index plus the bit count must not exceed the total number of bits.";
        private const string HexMessage_BitCountMissmatch = "The number of active bits does not match the bit count.";
        private const string HexMessage_BitStatesNullError = "The bit states must not be null.";
        private const string HexMessage_BitsNullError = "The bits must not be null.";
        private const string HexMessage_BitMaskNullError = "The bit mask must not be null.";
        private const string HexMessage_InputBitNotFoundError = "The input bit was not found.";
        /// <summary>
        /// A nibble is one hex digit, so its bit form is exactly four bits, for example 1010 for A.
        /// </summary>
        private const string HexMessage_NibbleRequires4BitsError = "A nibble requires exactly 4 bits.";
        private const string HexMessage_InputBitsNullError = "The input bits must not be null.";
        private const string HexMessage_NibbleOutOfRangeError = "The nibble value is out of range.";
        private const string HexMessage_InputNibbleError = "The input nibble is not valid.";
        private const string HexMessage_DefaultBitsNullError = "The default bits must not be null.";
        private const string HexMessage_InputBitStringNullError = "The input bit string must not be null.";
        private const string HexMessage_BytesNullError = "The bytes must not be null.";
        private const string HexMessage_NibbleCountNegativeError = "The nibble count must not be negative.";
        private const string HexMessage_BitCountNegativeError = "The number of bits must not be negative.";
        private const string HexMessage_ByteCountNegativeError = "The number of bytes must not be negative.";
        private const string HexMessage_TargetBitsNullError = "The target bits must not be null.";
        #endregion
    }
}
