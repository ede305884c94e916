/*
 * String helpers that tolerate null or empty input, plus scanning for digits. ValueOrEmpty and
 * ValueOrDefault return the input unless it is null or empty, and FormatValueOrEmpty formats only
 * non-empty input. The index helpers and ConsecutiveNumericChars test one character at a time
 * through IsNumericInvariant, which tries to parse that character as an invariant-culture integer.
 * ConsecutiveNumericChars uses NumericCharIndex to find the first digit, then extends the run
 * until a non-digit or the end.
 */
using System.Globalization;

namespace Midarel.St.Util
{
    /// <summary>
    /// string型のためのヘルパークラス
    /// </summary>
    public static class StringUtils
    {
        /// <summary>
        /// 値があるならそのまま。空ならEmptyを返す。
        /// </summary>
        /// <param name="target">対象文字列</param>
        /// <returns>編集後の文字列</returns>
        public static string ValueOrEmpty(string target)
        {
            return ValueOrDefault(target, string.Empty);
        }

        /// <summary>
        /// 値があるならそのまま。空なら引数で渡した文字列を返す。
        /// </summary>
        /// <param name="target">対象文字列</param>
        /// <param name="defaultText">値がない場合に返す文字列</param>
        /// <returns>編集後の文字列</returns>
        public static string ValueOrDefault(string target, string defaultText)
        {
            // Whitespace-only text counts as a value and is returned unchanged.
            if (!string.IsNullOrEmpty(target))
            {
                return target;
            }

            return defaultText;
        }

        /// <summary>
        /// 値があるならformatに値を指定する。空ならEmptyを返す。
        /// </summary>
        /// <param name="format">フォーマットを行う文字列</param>
        /// <param name="target">対象文字列</param>
        /// <returns>編集後の文字列</returns>
        public static string FormatValueOrEmpty(string format, string target)
        {
            if (!string.IsNullOrEmpty(target))
            {
                // target fills the {0} placeholder; a format without one returns the format text
                // alone.
                return string.Format(format, target);
            }

            return string.Empty;
        }

        /// <summary>
        /// 数値文字列の最初のインデックスを返す
        /// </summary>
        /// <param name="target">対処となる文字列(単語)短字列でもOK</param>
        /// <returns>数値文字列以外は-1を返す</returns>
        public static int NumericCharIndex(string target)
        {
            // A null target throws at target.Length; an empty string skips the loop and returns
            // -1.
            for (var i = 0; i < target.Length; i++)
            {
                // 12345 この場合は0を返す
                // abc123 この場合は3を返す
                if (IsNumericInvariant(target[i].ToString()))
                {
                    return i;
                }
            }

            return -1;
        }

        /// <summary>
        /// 数値文字列の最後のインデックスを返す
        /// </summary>
        /// <param name="target">対処となる文字列(単語)短字列でもOK</param>
        /// <returns>数値文字列以外は-1を返す</returns>
        public static int LastNumericCharIndex(string target)
        {
            // Scans from the end, so for "a1b22" it returns 4, the last digit, not the start of
            // the last digit run.
            for (var i = target.Length - 1; i >= 0; i--)
            {
                // 12345 この場合は4を返す
                // abc123 この場合は5を返す
                if (IsNumericInvariant(target[i].ToString()))
                {
                    return i;
                }
            }

            return -1;
        }

        /// <summary>
        /// 数値文字列を取り出す。
        /// </summary>
        /// <param name="target">対処となる文字列(単語)短字列でもOK</param>
        /// <returns>見つかった文字列</returns>
        /// <example><code>
        /// string text;
        /// text = "10020なし"; 
        /// // → 10020
        /// text = "氷じゃない10020"; 
        /// // → 10020
        /// text = "∑∑∑∑なし"; 
        /// // → string.Empty
        /// </code></example>
        public static string ConsecutiveNumericChars(string target)
        {
            if (target == null)
            {
                throw new System.ArgumentNullException("target");
            }

            // For "ab12c3" the first digit is at 2, the loop stops at 'c' (index 4), and
            // Substring(2, 2) returns "12"; later runs such as "3" are ignored.
            var fromIndex = NumericCharIndex(target);
            if (fromIndex < 0)
            {
                return string.Empty;
            }

            // Starts one past the first digit, which is already known to be numeric; if the run
            // reaches the end, toIndex ends at target.Length and the substring runs to the end.
            var toIndex = fromIndex + 1;
            for (; toIndex < target.Length; toIndex++)
            {
                if (!IsNumericInvariant(target[toIndex].ToString()))
                {
                    break;
                }
            }

            return target.Substring(fromIndex, toIndex - fromIndex);
        }

        /// <summary>
        /// CultureInvariantで数値かどうか判定する関数
        /// </summary>
        /// <param name="target">判定対象</param>
        /// <returns></returns>
        private static bool IsNumericInvariant(string target)
        {
            int number;
            // Called with one character at a time; a lone sign or space has no digits and fails to
            // parse, so only characters that int.TryParse reads as a number count as numeric.
            return int.TryParse(target, NumberStyles.Integer, CultureInfo.InvariantCulture, out number);
        }
    }
}
