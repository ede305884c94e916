using System;

namespace Midarel.St.Util
{
    /// <summary>
    /// 比較を行うユーティリティクラス
    /// </summary>
    public static class CompareUtils
    {
        /// <summary>
        /// 調整値が0の場合、他の判定関数を実施して比較を継続する
        /// </summary>
        /// <param name="result">比較結果</param>
        /// <param name="continueFunc">調整値が0の場合実施したい判定関数を指定する</param>
        /// <returns>比較の結果</returns>
        public static int CompareWith(int result, Func<int> continueFunc)
        {
            if (result != 0)
            {
                return result;
            }

            // continueFunc runs only on a tie, so later keys are compared lazily, e.g.
            // CompareWith(a.CompareTo(b), () => c.CompareTo(d)).
            return continueFunc();
        }
    }
}
