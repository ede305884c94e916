using System;

namespace Midarel.St.Util
{
    /// <summary>
    /// Double値を扱うユーティリティクラス
    /// </summary>
    public class DoubleUtils
    {
        /// <summary>
        /// 誤差の最大値
        /// </summary>
        private static double EpsilonConstant = 0.000000000000001;

        /// <summary>
        /// double型の値同士を比較します。(同値の場合はtrue,)
        /// </summary>
        /// <param name="left">比較する値</param>
        /// <param name="right">比較する値</param>
        /// <returns>比較結果</returns>
        /// <remarks>誤差を考慮して計算しています。</remarks>
        public static bool NearlyEqual(double left, double right)
        {
            var scale = Math.Max(Math.Abs(left), Math.Abs(right));
            // The tolerance scales with the larger magnitude. For 1000 it is 1000 * 1e-15 = 1e-12,
            // so 1000 and 1000.0000000000001 are equal. Near zero the tolerance shrinks with the
            // values, so 1e-300 and 0 are not equal. NaN never compares equal.
            var tolerance = scale * EpsilonConstant;
            return Math.Abs(left - right) <= tolerance;
        }

        /// <summary>
        /// double型の値同士を比較します。(left>rightはtrue、left==rightはtrue、left<rightはfalse)
        /// </summary>
        /// <param name="left">比較する値</param>
        /// <param name="right">比較する値</param>
        /// <returns>比較結果</returns>
        /// <remarks>誤差を考慮して計算しています。</remarks>
        public static bool NearlyGreaterOrEqual(double left, double right)
        {
            // The strict test comes first, so only values that are not strictly greater fall
            // through to the tolerant equality check.
            if (left > right)
            {
                return true;
            }

            return NearlyEqual(left, right);
        }

        /// <summary>
        /// double型の値同士を比較します。(left>rightはfalse、left==rightはtrue、left<rightはtrue)
        /// </summary>
        /// <param name="left">比較する値</param>
        /// <param name="right">比較する値</param>
        /// <returns>比較結果</returns>
        /// <remarks>誤差を考慮して計算しています。</remarks>
        public static bool NearlyLessOrEqual(double left, double right)
        {
            if (left < right)
            {
                return true;
            }

            return NearlyEqual(left, right);
        }

        /// <summary>
        /// double型の値同士を比較します。(left>rightはtrue、left==rightはflase、left<rightはflase)
        /// </summary>
        /// <param name="left">比較する値</param>
        /// <param name="right">比較する値</param>
        /// <returns>比較結果</returns>
        /// <remarks>誤差を考慮して計算しています。</remarks>
        public static bool NearlyGreater(double left, double right)
        {
            // Because this negates the tolerant test, a difference inside the tolerance counts as
            // neither greater nor less, e.g. NearlyGreater(1000.0000000000001, 1000) is false.
            return !NearlyLessOrEqual(left, right);
        }

        /// <summary>
        /// double型の値同士を比較します。(left>rightはfalse、left==rightはflase、left<rightはtrue)
        /// </summary>
        /// <param name="left">比較する値</param>
        /// <param name="right">比較する値</param>
        /// <returns>比較結果</returns>
        /// <remarks>誤差を考慮して計算しています。</remarks>
        public static bool NearlyLess(double left, double right)
        {
            return !NearlyGreaterOrEqual(left, right);
        }
    }
}
