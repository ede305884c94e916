using System;

namespace Midarel.St
{
    /// <summary>
    /// Maybe(Maybe monad)を実装する静的クラス。
    /// </summary>
    public static class Maybe
    {
        /// <summary>
        /// 任意の型の値を含むインスタンスを作成する。<para />
        /// 渡した値がnullとなる場合は、None値を返す。
        /// </summary>
        /// <typeparam name="T">任意の型</typeparam>
        /// <param name="value">格納する値</param>
        /// <returns>生成したインスタンス</returns>
        public static Maybe<T> Create<T>(T value) =>
            value == null ? Maybe<T>.None : new Maybe<T>(value);

        /// <summary>
        /// nullを指定可能な引数から、Maybe型を作成する。
        /// </summary>
        /// <typeparam name="T">任意の型(値型のみ)</typeparam>
        /// <param name="value">値</param>
        /// <returns>生成したインスタンス</returns>
        public static Maybe<T> Create<T>(T? value)
            where T : struct =>

            value.HasValue ? new Maybe<T>(value.Value) : Maybe<T>.None;

        /// <summary>
        /// 任意の型の値を含むインスタンスを作成する。
        /// </summary>
        /// <typeparam name="T">任意の型</typeparam>
        /// <param name="value">格納する値</param>
        /// <returns>生成したインスタンス</returns>
        public static Maybe<T> Some<T>(T value) => new Maybe<T>(value);

        /// <summary>
        /// Someと同じく、渡した値(nullも含む)を格納するインスタンスを作成する。
        /// </summary>
        public static Maybe<T> Just<T>(T value) => Some(value);

        /// <summary>
        /// null値を含むインスタンスを返す。
        /// </summary>
        public static Maybe<PlaceHolder> None => Maybe<PlaceHolder>.None;

        /// <summary>
        /// 指定した項目の値を選択する。
        /// </summary>
        /// <remarks>
        /// このメソッドを利用することではじめて、Linq式を利用できます。
        /// </remarks>
        /// <typeparam name="S">
        /// <paramref name="source" />に格納されている値の型
        /// </typeparam>
        /// <typeparam name="R">
        /// <paramref name="selector" />で返る型
        /// </typeparam>
        /// <param name="source">返答対象のMaybe型の値</param>
        /// <param name="selector">
        /// <paramref name="source" />内にある値を、
        /// <paramref name="selector" />で返る値に置き換えたMaybe型の値を取得するデリゲート。
        /// </param>
        /// <returns>
        /// <paramref name="selector" />で返る型のMaybe型の値。
        /// </returns>
        public static Maybe<R> Select<S, R>(this Maybe<S> source, Func<S, R> selector) =>
            source.Map(selector);

        /// <summary>
        /// 複数のMaybe型の値を組み合わせた値を、LinqのSelectManyの構文に
        /// 対応する形にして取得する。
        /// </summary>
        /// <typeparam name="S">対象のMaybe型に含む値の型</typeparam>
        /// <typeparam name="C">中間のMaybe型の値に含まれる値の型</typeparam>
        /// <typeparam name="R">最終的にで返えるMaybe型の値が含む値の型</typeparam>
        /// <param name="source">対象となるMaybe型の値</param>
        /// <param name="collectionSelector">
        /// <paramref name="source"/>に含む値から、リソースとなるMaybe型の値を返すデリゲート
        /// </param>
        /// <param name="resultSelector">
        /// <paramref name="source"/>と<paramref name="collectionSelector"/>の値から<typeparamref name="R"/>型の値を返すデリゲート
        /// </param>
        /// <returns>最終的な結果のMaybe型の値</returns>
        public static Maybe<R> SelectMany<S, C, R>(
            this Maybe<S> source,
            Func<S, Maybe<C>> collectionSelector,
            Func<S, C, R> resultSelector) =>
            source.Bind(s =>
                collectionSelector(s).Map(c =>
                    resultSelector(s, c)));

        /// <summary>
        /// This is a single shared do-nothing delegate for places that need an Action but have no
        /// work to do. Every caller reads this same field.
        /// </summary>
        public static Action EmptyAction = () => { };
    }

    // 単に型の定義として使うだけであり、特に意味はありません。

    /// <summary>
    /// 値が不要な場合に、型引数として取りあえず渡しておく型
    /// </summary>
    public class PlaceHolder { }
}
