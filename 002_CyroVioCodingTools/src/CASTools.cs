using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using System.Threading;
using CyroVio.SelvaRel;
#pragma warning disable IDE1006 // Naming Styles

[assembly: SuppressMessage("", "IDE1006", Justification = "Variable must be camel case to allow string interpolation.", Scope = "namespaceanddescendants", Target = "CyroVio.CodingTools")]


namespace CyroVio.CodingTools
{
    /// <summary>
    /// Represents a fixed-point number with a configurable number of integer and fractional bits.
    /// </summary>
    public class FixedPoint : IEquatable<FixedPoint>, IDeepCloneable<FixedPoint>
    {

        #region Fields

        private readonly byte[] m_ValueBytes;
        private decimal m_Value;
        private EventHandler<FixedPointValueChangedEventArgs> m_ValueChanged;
        private int m_ByteCount;
        private decimal m_Q;
        private decimal m_QModuloFactor;
        private readonly int m_Qm;
        private readonly int m_Qn;
        private readonly OverflowOption m_OverflowOption;
        private decimal m_Pow2toQn;
        private decimal m_Pow2toMQn;
        private decimal m_MaxValue;
        private decimal m_MinValue;
        private bool m_IsSigned;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new FixedPoint object.
        /// </summary>
        /// <param name="value">decimal or double value to become the value of the FixedPoint object.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        public FixedPoint(int qM, int qN, decimal value, bool isSigned, OverflowOption overflowOption)
        {
            // Both bit counts must be non-negative and at least one of them must be non-zero, so
            // BitCount is always at least 1. The shifts below subtract 1 from BitCount and would
            // be invalid at zero.
            if (qM < 0) throw new ArgumentOutOfRangeException(nameof(qM));
            if (qN < 0) throw new ArgumentOutOfRangeException(nameof(qN));
            if (qN == 0 && qM == 0) throw new ArgumentOutOfRangeException(nameof(qM) + " & " + nameof(qN));

            m_Qm = qM;
            m_Qn = qN;
            // IsSigned and the Q widths are assigned first because BitCount, the limits and the
            // byte count below are all derived from them.
            IsSigned = isSigned;
            m_OverflowOption = overflowOption;

            // Input Value format check.
            if (BitCount > BitConversion.LongBitCount)
            {
                // Anything wider than 64 bits would not fit in the long or ulong that SetValue
                // converts RawValue into.
                throw new ArgumentOutOfRangeException(nameof(qM), string.Format(CultureInfo.CurrentCulture, "{0}+{1} cannot be greater than {2}", nameof(qM), nameof(qN), BitConversion.LongBitCount));
            }

            // Convert to final object properties
            Pow2toQn = FractionBits > 0 ? (decimal)((ulong)1 << (FractionBits - 1)) * 2 : decimal.One;
            // This is the scale step of one least significant bit. For Qn = 8 it is 1/256 =
            // 0.00390625, and with no fraction bits it is 1.
            Pow2toMQn = FractionBits > 0 ? decimal.One / Pow2toQn : decimal.One;
            // QModuloFactor is built the same split way as 2^BitCount, so BitCount = 64 yields
            // 2^64 in decimal instead of overflowing the ulong shift. For Q4.4 it is 2^8 = 256.
            QModuloFactor = (ulong)1 << (BitCount - 1);
            // The doubling is done in decimal, after the value has left the ulong range.
            QModuloFactor *= 2;
            if (IsSigned)
            {
                // Signed range is two's complement. For Q4.4 signed the maximum is (2^7 - 1) / 16
                // = 7.9375.
                MaxValue = (((ulong)1 << (BitCount - 1)) - decimal.One) * Pow2toMQn;
                // For Q4.4 signed the minimum is -(2^7) / 16 = -8.
                MinValue = decimal.MinusOne * ((ulong)1 << (BitCount - 1)) * Pow2toMQn;
            }
            else
            {
                // For Q4.4 unsigned the maximum is (256 - 1) / 16 = 15.9375.
                MaxValue = (QModuloFactor - decimal.One) * Pow2toMQn;
                MinValue = decimal.Zero;
            }

            // The byte count is fixed from BitCount here. m_ValueBytes is readonly and keeps this
            // length for the life of the instance.
            ByteCount = BitConversion.BitCount2ByteCount(BitCount);
            m_ValueBytes = new byte[ByteCount];
            // m_Value is reset before SetValue so the first ValueChanged event reports 0 as the
            // old value.
            m_Value = default;
            // The initial value goes through the same overflow handling as later sets, so under
            // OverflowOption.Exception the constructor throws when the value is out of range.
            SetValue(value);
        }

        /// <summary>
        /// Initializes a new FixedPoint object.
        /// </summary>
        /// <param name="value">decimal or double value to become the value of the FixedPoint object.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        public FixedPoint(int qM, int qN, double value, bool isSigned, OverflowOption overflowOption) : this(qM, qN, Convert.ToDecimal(value), isSigned, overflowOption)
        {
        }

        /// <summary>
        /// Initializes a new FixedPoint object.
        /// </summary>
        /// <param name="value">long value to become the value of the FixedPoint object.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        public FixedPoint(int qM, int qN, long value, bool isSigned, OverflowOption overflowOption) : this(qM, qN, Convert.ToDecimal(value), isSigned, overflowOption)
        {
        }

        /// <summary>
        /// Initializes a new FixedPoint object.
        /// </summary>
        /// <param name="value">ulong value to become the value of the FixedPoint object.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        public FixedPoint(int qM, int qN, ulong value, bool isSigned, OverflowOption overflowOption) : this(qM, qN, Convert.ToDecimal(value), isSigned, overflowOption)
        {
        }

        /// <summary>
        /// Initializes a new FixedPoint object.
        /// </summary>
        /// <param name="value">decimal or double value that will become the value of the FixedPoint object.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        public FixedPoint(int qM, int qN, decimal value, bool isSigned) : this(qM, qN, value, isSigned, OverflowOption.Exception)
        {
        }

        /// <summary>
        /// Initializes a new FixedPoint object.
        /// </summary>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        public FixedPoint(int qM, int qN, bool isSigned) : this(qM, qN, decimal.Zero, isSigned, OverflowOption.Exception)
        {
        }

        #endregion

        #region Events

        /// <inheritdoc/>
        public event EventHandler<FixedPointValueChangedEventArgs> ValueChanged
        {
            // The handler is added lock-free. Each pass combines onto a snapshot, and the publish
            // only happens if no other thread replaced the delegate in the meantime.
            add
            {
                var originalValue = m_ValueChanged;
                EventHandler<FixedPointValueChangedEventArgs> snapshot;
                do
                {
                    snapshot = originalValue;
                    var desired = (EventHandler<FixedPointValueChangedEventArgs>)Delegate.Combine(snapshot, value);
                    // CompareExchange returns the value it found. If that is not the snapshot,
                    // another add or remove won the race, so the loop retries from the newer
                    // delegate.
                    originalValue = Interlocked.CompareExchange(ref m_ValueChanged, desired, snapshot);
                }
                while (originalValue != snapshot);
            }

            // The handler is removed with the same compare-and-swap retry loop used by add.
            remove
            {
                var originalValue = m_ValueChanged;
                EventHandler<FixedPointValueChangedEventArgs> snapshot;
                do
                {
                    snapshot = originalValue;
                    // Removing a handler that was never added leaves the delegate unchanged, so
                    // the loop ends after one pass.
                    var desired = (EventHandler<FixedPointValueChangedEventArgs>)Delegate.Remove(snapshot, value);
                    originalValue = Interlocked.CompareExchange(ref m_ValueChanged, desired, snapshot);
                }
                while (originalValue != snapshot);
            }
        }

        #endregion

        #region Control Properties

        /// <summary>
        /// <see langword="byte"/> array representing the value.
        /// </summary>
        public IReadOnlyList<byte> ValueBytes => Array.AsReadOnly(m_ValueBytes);

        /// <summary>
        /// Number of bytes from ValueBytes that will be used to represent the number.  
        /// </summary>
        public int ByteCount
        {
            get => m_ByteCount;
            private set => m_ByteCount = value;
        }

        #endregion

        #region Format Properties

        /// <summary>
        /// Number of bits needed to represent the number.
        /// </summary>
        public int BitCount => IntegerBits + FractionBits;

        /// <summary>
        /// The value represented by <see cref="ByteCount"/> before scaling.
        /// </summary>
        public decimal RawValue
        {
            get => m_Q;
            private set => m_Q = value;
        }

        /// <summary>
        /// Represents the maximum possible value of <see cref="RawValue"/> as an unsigned value.
        /// </summary>
        public decimal QModuloFactor
        {
            get => m_QModuloFactor;
            private set => m_QModuloFactor = value;
        }

        /// <summary>
        /// Integer bits.
        /// </summary>
        public int IntegerBits => m_Qm;

        /// <summary>
        /// Fractional bits.
        /// </summary>
        public int FractionBits => m_Qn;

        /// <summary>
        /// Gets the <see cref="OverflowOption"/> of this object.
        /// </summary>
        public OverflowOption OverflowOption => m_OverflowOption;

        #endregion

        #region Value Properties

        /// <summary>
        /// Decimal value in natural form.
        /// </summary>
        public decimal Value
        {
            get => m_Value;
            set => SetValue(value);
        }

        #endregion

        #region Value Format

        /// <summary>
        /// 2^Qn
        /// </summary>
        public decimal Pow2toQn
        {
            get => m_Pow2toQn;
            private set => m_Pow2toQn = value;
        }
        
        /// <summary>
        /// 2^-Qn
        /// </summary>
        public decimal Pow2toMQn
        {
            get => m_Pow2toMQn;
            private set => m_Pow2toMQn = value;
        }

        /// <summary>
        /// Maximum value if this instance of FixedPoint.
        /// </summary>
        public decimal MaxValue
        {
            get => m_MaxValue;
            private set => m_MaxValue = value;
        }

        /// <summary>
        /// Min value that can be represented by current IntegerBits and FractionBits
        /// </summary>
        public decimal MinValue
        {
            get => m_MinValue;
            private set => m_MinValue = value;
        }

        /// <summary>
        /// Indicates whether current representation is signed or unsigned.
        /// </summary>
        public bool IsSigned
        {
            get => m_IsSigned;
            private set => m_IsSigned = value;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Sets Q value
        /// </summary>
        /// <param name="value">u[Qm,Qn] input</param>
        public void SetValue(decimal value)
        {
            // The value is clamped, wrapped or rejected before scaling, according to
            // OverflowOption.
            value = IsOverflow(value);
            // The old value is captured before any state changes, so the event can report both
            // values.
            var originalValue = m_Value;

            // RawValue is the integer count of 2^-Qn steps. Math.Round uses banker's rounding, so
            // for Qn = 1 the value 0.25 becomes 0 and 0.75 becomes 2.
            RawValue = Math.Round(value * Pow2toQn);

            if(IsSigned)
            {
                // A negative raw value is kept in two's complement. Only the low BitCount bits are
                // copied, into ByteCount bytes.
                Array.Copy(ByteConversion.GetSubsetBytes(BitConverter.GetBytes(Convert.ToInt64(RawValue)), 0, BitCount), m_ValueBytes, ByteCount);
            }
            else
            {
                // Convert.ToUInt64 throws on a negative raw value, so unsigned instances depend on
                // IsOverflow having already kept values at or above zero.
                Array.Copy(ByteConversion.GetSubsetBytes(BitConverter.GetBytes(Convert.ToUInt64(RawValue)), 0, BitCount), m_ValueBytes, ByteCount);
            }

            // The stored value is recomputed from RawValue, so Value always holds the quantized
            // number and not the input. For Qn = 4, 1.03 becomes round(16.48) / 16 = 1.
            m_Value = RawValue * Pow2toMQn;

            // The event is raised on every set, including when the value did not change.
            m_ValueChanged?.Invoke(this, new FixedPointValueChangedEventArgs(m_Value, originalValue));
        }

        /// <summary>
        /// Sets Q value from a <see langword="string"/> representation of a value.
        /// </summary>
        /// <param name="value"><see langword="string"/> representing a value</param>
        /// <remarks>Input string must be in standard North-American format.</remarks>
        public void SetValue(string value)
        {
            // The string is parsed with the invariant culture, so a period is the decimal
            // separator and comma group separators are accepted. Invalid text throws
            // FormatException, and null throws on Trim.
            var decimalValue = decimal.Parse(value.Trim(), NumberStyles.Number, CultureInfo.InvariantCulture);
            SetValue(decimalValue);
        }

        /// <summary>
        /// Returns the value to store. The OverflowLimit and Overflow options may substitute a
        /// different value, while None and Exception only check the range.
        /// </summary>
        private decimal IsOverflow(decimal value)
        {
            decimal quantizedValue;

            switch(OverflowOption)
            {
                case OverflowOption.OverflowLimit:
                    // OverflowLimit saturates to the nearest representable bound.
                    if(value > MaxValue)
                    {
                        return MaxValue;
                    }
                    if(value < MinValue)
                    {
                        return MinValue;
                    }
                    break;

                case OverflowOption.Overflow:
                    // Overflow first quantizes the value, so the range test applies to what would
                    // actually be stored.
                    quantizedValue = Math.Round(value * Pow2toQn) * Pow2toMQn;
                    if(quantizedValue > MaxValue || quantizedValue < MinValue)
                    {
                        // Out-of-range values wrap modulo 2^BitCount on the raw count, into the
                        // type's range (two's complement when signed). For Q4.4 unsigned, 17 gives
                        // raw 272, and 272 % 256 = 16, which is 1.0; signed, 9 gives -7.
                        var rawCount = (quantizedValue * Pow2toQn) % QModuloFactor;
                        if(rawCount < 0) rawCount += QModuloFactor;
                        if(IsSigned && rawCount >= QModuloFactor / 2) rawCount -= QModuloFactor;
                        return rawCount * Pow2toMQn;
                    }
                    break;

                case OverflowOption.None:
                // None behaves exactly like Exception here: both reject values outside the range.
                case OverflowOption.Exception:
                    if(value > MaxValue || value < MinValue)
                    {
                        throw new OverflowException($"Cannot represent the value {value} with this instance of the FixedPoint object.");
                    }
                    break;

                default:
                    // Any enum value not listed above is rejected here instead of being stored
                    // unchecked.
                    throw new InvalidEnumArgumentException(nameof(OverflowOption), (int)OverflowOption, typeof(OverflowOption));
            }

            return value;
        }

        /// <summary>
        /// Displays value as decimal encoded as a string.
        /// </summary>
        /// <returns>The value as a <see langword="string"/>.</returns>
        public override string ToString() => Value.ToString();

        /// <summary>
        /// Gets the current FixedPoint value as a sequence of bytes.
        /// </summary>
        /// <returns>the current FixedPoint value as a sequence of bytes.</returns>
        public byte[] GetBytes() => m_ValueBytes;

        /// <summary>
        /// Gets the current FixedPoint value as a sequence of bits with the leftmost bit in the [Qm+Qn]. bit of the first byte.
        /// </summary>
        /// <returns>Array of boolean values beginning with the leftmost bit in the [Qm+Qn]. bit of the first byte.</returns>
        public bool[] GetBits() => BitConversion.GetBits(GetBytes(), 0, BitCount);

        /// <summary>
        /// Sets the <see cref="Value"/> property from a value representing <see cref="ValueBytes"/>.
        /// </summary>
        /// <param name="value">The value to be converted.</param>
        public void SetValueFromBytes(IReadOnlyList<byte> value)
        {
            // At most 8 bytes are accepted, which matches the 64-bit limit set in the constructor.
            if(value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            if(value.Count > 8)
            {
                throw new ArgumentException($"The argument {nameof(value)} contained more than 8 bytes.  This is unsupported.", nameof(value));
            }

            decimal decimalValue;

            // Standarize input value
            ulong rawBits = ByteConversion.ToUInt64(ByteConversion.GetSubsetBytes(value, 0, BitCount));

            if(IsSigned)
            {
                // For signed instances, the bit at BitCount - 1 is treated as the sign when the
                // raw integer is rebuilt.
                decimalValue = BitConversion.GetValueFromRaw(rawBits, BitCount - 1);
            }
            else
            {
                decimalValue = ByteConversion.ToUInt64(ByteConversion.GetSubsetBytes(value, 0, BitCount));
            }

            // The raw integer is scaled back to a natural value and then goes through SetValue, so
            // overflow handling and the event both still apply.
            SetValue(decimalValue * Pow2toMQn);
        }

        /// <summary>
        /// Creates new a new instance of <see cref="FixedPoint"/>.
        /// </summary>
        /// <param name="value">Value of new instance of <see cref="FixedPoint"/>.</param>
        /// <returns>Newly created instance of <see cref="FixedPoint"/>.</returns>
        public FixedPoint CreateFixedPoint(decimal value) => new FixedPoint(IntegerBits, FractionBits, value, IsSigned, OverflowOption);

        /// <summary>
        /// Tries to parse the supplied <see langword="string"/> 
        /// </summary>
        /// <param name="value">A string that represents the <see cref="FixedPoint"/>. The string is interpreted using the <see cref="IFormatProvider"/> for the current culture, so the value of this argument must be in "North American" format.</param>
        /// <returns><see langword="true"/> if s was converted successfully; otherwise, <see langword="false"/>.</returns>
        public bool TryParse(string value)
        {
            // Parsing builds a temporary instance with this instance's format. Its constructor can
            // still throw OverflowException when the value is out of range, even though this
            // method is a Try method.
            if(!TryParse(value, IntegerBits, FractionBits, IsSigned, OverflowOption, out var fp))
            {
                return false;
            }

            // The current instance only changes after a successful parse, and then ValueChanged is
            // raised once.
            SetValue(fp.Value);
            return true;
        }

        /// <summary>
        /// Tries to parse the supplied <see langword="string"/> 
        /// </summary>
        /// <param name="value">A string that represents the <see cref="FixedPoint"/>. The string is interpreted using the <see cref="IFormatProvider"/> for the current culture, so the value of this argument must be in "North American" format.</param>
        public void Parse(string value)
        {
            var fp = Parse(value, IntegerBits, FractionBits, IsSigned, OverflowOption);
            SetValue(fp.Value);
        }

        /// <summary>
        /// Tries to parse the supplied <see langword="string"/> 
        /// </summary>
        /// <param name="value">A string that represents the <see cref="FixedPoint"/>. The string is interpreted using the <see cref="IFormatProvider"/> for the current culture, so the value of this argument must be in "North American" format.</param>
        /// <param name="qM">Number of integer bits.</param>
        /// <param name="qN">Number of fractional bits.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        /// <param name="overflowOption">The <see cref="OverflowOption"/> of the value.</param>
        /// <param name="fixedPointValue">If conversion is successful, this argument becomes an instance of <see cref="FixedPoint"/>. If s is <see langword="null"/> or <see cref="string.Empty"/>, the value of this argument is undefined; otherwise, this argument is <see langword="null"/>.</param>
        /// <returns><see langword="true"/> if <paramref name="value"/> was converted successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParse(string value, int qM, int qN, bool isSigned, OverflowOption overflowOption, out FixedPoint fixedPointValue)
        {
            if(value == null)
            {
                fixedPointValue = null;
                return false;
            }

            value = value.Trim();

            // Parsing uses the invariant culture despite what the parameter text says, so a comma
            // decimal separator is read as a group separator.
            if(decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal res))
            {
                // TryParse only guards the text. An out-of-range number under the Exception or
                // None options still throws from the constructor.
                fixedPointValue = new FixedPoint(qM, qN, res, isSigned, overflowOption);
                return true;
            }

            fixedPointValue = null;
            return false;
        }

        /// <summary>
        /// Tries to parse the supplied <see langword="string"/> representation of a value.
        /// </summary>
        /// <param name="value">A string that represents the <see cref="FixedPoint"/>. The string is interpreted using the <see cref="IFormatProvider"/> for the current culture, so the value of this argument must be in "North American" format.</param>
        /// <param name="qM">Number of integer bits.</param>
        /// <param name="qN">Number of fractional bits.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        /// <param name="fixedPointValue">If conversion is successful, this argument becomes an instance of <see cref="FixedPoint"/>. If s is <see langword="null"/> or <see cref="string.Empty"/>, the value of this argument is undefined; otherwise, this argument is <see langword="null"/>.</param>
        /// <returns><see langword="true"/> if <paramref name="value"/> was converted successfully; otherwise, <see langword="false"/>.</returns>
        public static bool TryParse(string value, int qM, int qN, bool isSigned, out FixedPoint fixedPointValue)
        {
            if(value == null)
            {
                fixedPointValue = null;
                return false;
            }

            value = value.Trim();

            if(decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal res))
            {
                // This overload always uses OverflowOption.Exception.
                fixedPointValue = new FixedPoint(qM, qN, res, isSigned);
                return true;
            }

            fixedPointValue = null;
            return false;
        }

        /// <summary>
        /// Creates a new <see cref="FixedPoint"/> object from the supplied <see langword="string"/> representation of a value.
        /// </summary>
        /// <param name="value">A string that represents the <see cref="FixedPoint"/>. The string is interpreted using the <see cref="IFormatProvider"/> for the current culture, so the value of this argument must be in "North American" format.</param>
        /// <param name="qM">Number of integer bits.</param>
        /// <param name="qN">Number of fractional bits.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        /// <returns>A newly created <see cref="FixedPoint"/> object.</returns>
        public static FixedPoint Parse(string value, int qM, int qN, bool isSigned, OverflowOption overflowOption)
        {
            if(value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            value = value.Trim();
            // Malformed text throws FormatException rather than returning a result.
            var res = decimal.Parse(value, NumberStyles.Number, CultureInfo.InvariantCulture);
            return new FixedPoint(qM, qN, res, isSigned, overflowOption);
        }

        /// <summary>
        /// Creates a new <see cref="FixedPoint"/> object from the supplied <see langword="string"/> representation of a value.
        /// </summary>
        /// <param name="value">A string that represents the <see cref="FixedPoint"/>. The string is interpreted using the <see cref="IFormatProvider"/> for the current culture, so the value of this argument must be in "North American" format.</param>
        /// <param name="qM">Number of integer bits.</param>
        /// <param name="qN">Number of fractional bits.</param>
        /// <param name="isSigned"><see langword="true"/> if value is signed; otherwise, <see langword="false"/>.</param>
        /// <returns>A newly created <see cref="FixedPoint"/> object.</returns>
        public static FixedPoint Parse(string value, int qM, int qN, bool isSigned)
        {
            if(value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }

            value = value.Trim();
            var res = decimal.Parse(value, NumberStyles.Number, CultureInfo.InvariantCulture);
            return new FixedPoint(qM, qN, res, isSigned);
        }

        #endregion

        #region Public Equality Methods

        /// <inheritdoc/>
        public override bool Equals(object obj) => obj is FixedPoint fixedPoint && Equals(fixedPoint);

        /// <inheritdoc/>
        public bool Equals(FixedPoint other)
        {
            // Format and value are compared together, so equal numbers in different Q formats or
            // with different overflow options are not equal.
            return !(other is null) &&
                   BitCount == other.BitCount &&
                   RawValue == other.RawValue &&
                   IntegerBits == other.IntegerBits &&
                   FractionBits == other.FractionBits &&
                   OverflowOption == other.OverflowOption &&
                   Value == other.Value &&
                   Pow2toQn == other.Pow2toQn &&
                   IsSigned == other.IsSigned &&
                   MaxValue == other.MaxValue &&
                   MinValue == other.MinValue;
        }

        /// <inheritdoc/>
        public override int GetHashCode()
        {
            // The hash mixes the same fields that Equals compares, which keeps equal instances
            // with equal hashes.
            int hashCode = 1404715351;
            hashCode += BitCount.GetHashCode();
            hashCode = hashCode * -1521134295 + RawValue.GetHashCode();
            hashCode = hashCode * -1521134295 + IntegerBits.GetHashCode();
            hashCode = hashCode * -1521134295 + FractionBits.GetHashCode();
            hashCode = hashCode * -1521134295 + OverflowOption.GetHashCode();
            hashCode = hashCode * -1521134295 + Pow2toQn.GetHashCode();
            hashCode = hashCode * -1521134295 + Value.GetHashCode();
            hashCode = hashCode * -1521134295 + MaxValue.GetHashCode();
            hashCode = hashCode * -1521134295 + MinValue.GetHashCode();
            hashCode = hashCode * -1521134295 + IsSigned.GetHashCode();
            return hashCode;
        }

        /// <inheritdoc/>
        public static bool operator ==(FixedPoint left, FixedPoint right)
        {
            // The operator handles null on both sides before calling Equals, so null == null is
            // true and only one null is false.
            if(ReferenceEquals(left, null))
            {
                return ReferenceEquals(right, null);
            }

            return left.Equals(right);
        }

        /// <inheritdoc/>
        public static bool operator !=(FixedPoint left, FixedPoint right) => !(left == right);

        #endregion

        #region IDeepClonable Implementation

        /// <inheritdoc/>
        public FixedPoint DeepClone() => new FixedPoint(IntegerBits, FractionBits, Value, IsSigned, OverflowOption);

        #endregion
    }

    /// <summary>
    /// Represents event data for the <see cref="FixedPoint.ValueChanged"/> event.
    /// </summary>
    public class FixedPointValueChangedEventArgs : EventArgs
    {
        private readonly decimal m_NewValue;
        private readonly decimal m_OldValue;

        /// <summary>
        /// Initializes a new instance of the <see cref="FixedPointValueChangedEventArgs"/> class.
        /// </summary>
        /// <param name="newValue">The value being passed to the event handler.</param>
        /// <param name="oldValue">The current value of the <see cref="FixedPoint"/>.</param>
        public FixedPointValueChangedEventArgs(decimal newValue, decimal oldValue)
        {
            m_NewValue = newValue;
            m_OldValue = oldValue;
        }

        /// <summary>
        /// The value being passed to the event handler.
        /// </summary>
        public decimal NewValue => m_NewValue;

        /// <summary>
        /// Gets the current value of the <see cref="FixedPoint"/>.
        /// </summary>
        public decimal OldValue => m_OldValue;
    }
}
