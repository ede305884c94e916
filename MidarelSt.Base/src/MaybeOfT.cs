using System;

namespace Midarel.St
{
    /// <summary>
    /// 値を持つ(Some)か持たない(None)かのどちらかを表す型。生成は静的クラス<see cref="Maybe"/>で行う。
    /// </summary>
    /// <typeparam name="T">格納する値の型</typeparam>
    public sealed class Maybe<T>
    {
        private readonly T _value;
        private readonly bool _hasValue;

        private Maybe()
        {
        }

        internal Maybe(T value)
        {
            _value = value;
            _hasValue = true;
        }

        /// <summary>
        /// 値を持たないインスタンス。
        /// </summary>
        public static Maybe<T> None { get; } = new Maybe<T>();

        /// <summary>
        /// 値を持つ場合はtrue。
        /// </summary>
        public bool IsSome => _hasValue;

        /// <summary>
        /// 値を持つ場合はそれを<paramref name="selector"/>で変換したSome、持たない場合はNoneを返す。
        /// </summary>
        public Maybe<R> Map<R>(Func<T, R> selector) =>
            _hasValue ? new Maybe<R>(selector(_value)) : Maybe<R>.None;

        /// <summary>
        /// 値を持つ場合は<paramref name="binder"/>の結果、持たない場合はNoneを返す。
        /// </summary>
        public Maybe<R> Bind<R>(Func<T, Maybe<R>> binder) =>
            _hasValue ? binder(_value) : Maybe<R>.None;

        /// <summary>
        /// 値を持つ場合は<paramref name="some"/>、持たない場合は<paramref name="none"/>の結果を返す。
        /// </summary>
        public R Match<R>(Func<T, R> some, Func<R> none) =>
            _hasValue ? some(_value) : none();

        /// <summary>
        /// 値を持つ場合は<paramref name="some"/>、持たない場合は<paramref name="none"/>を実行する。
        /// </summary>
        public void Match(Action<T> some, Action none)
        {
            if (_hasValue) some(_value);
            else none();
        }

        /// <summary>
        /// 値を持つ場合はその値、持たない場合は<paramref name="defaultValue"/>を返す。
        /// </summary>
        public T GetOr(T defaultValue) => _hasValue ? _value : defaultValue;

        /// <summary>
        /// <see cref="Maybe.None"/>を任意の型のNoneとして受け取れるようにする。
        /// </summary>
        public static implicit operator Maybe<T>(Maybe<PlaceHolder> none) => None;
    }
}
