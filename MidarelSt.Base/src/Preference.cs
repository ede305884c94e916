using System;

namespace Midarel.St
{
    /// <summary>
    /// ユーザの好みを管理する静的クラス。
    /// </summary>
    public static class Preference
    {
        /// <summary>
        /// ユーザ設定の言語
        /// </summary>
        private static string _language = "en";

        /// <summary>
        /// アプリケーションのユーザ設定で指定する言語を取得、設定します。
        /// </summary>
        /// <exception cref="ArgumentNullException">Valueにnullを代入すると発生</exception>
        /// <example><code>
        /// Preference.Language = "ja";
        /// </code></example>
        public static string Language
        {
            get => _language;
            set
            {
                // Null is rejected so that readers never get null. The default is "en", and any
                // other string, including an empty one, is stored as given.
                if (value == null) { throw new ArgumentNullException(nameof(value)); }
                _language = value;
            }
        }
    }
}
