using System;

namespace Midarel.St
{
    /// <summary>
    /// Result型(Result Monad)を生成する静的クラス。
    /// </summary>
    public static class Result
    {
        /// <summary>
        /// nullが指定された場合には、引数を丸捨てるようなActionを返す。
        /// </summary>
        /// <typeparam name="T">引数の型</typeparam>
        /// <returns>空のAction</returns>
        public static Action<T> EmptyAction<T>() =>
            _ => { };

        /// <summary>
        /// 任意の型の値を含むインスタンスを作成する。<para />
        /// 渡した値がnullとなる場合Fail値として認識し、Result[T, Unit]型を返す。
        /// </summary>
        /// <typeparam name="T">任意の型</typeparam>
        /// <param name="value">格納する</param>
        /// <returns>生成したインスタンス。</returns>
        public static Result<T, Unit> Create<T>(T value) =>
            value == null
            ? (Result<T, Unit>)Fail(Unit.Empty)
            : (Result<T, Unit>)Pass(value);

        /// <summary>
        /// nullを指定可能な引数から、Result型を作成する。
        /// </summary>
        /// <typeparam name="T">任意の型(値型のみ)</typeparam>
        /// <param name="value">値</param>
        /// <returns>生成したインスタンス</returns>
        public static Result<T, Unit> Create<T>(T? value)
            where T : struct =>

            value.HasValue
            ? (Result<T, Unit>)Pass(value.Value)
            : (Result<T, Unit>)Fail(Unit.Empty);

        /// <summary>
        /// 任意の型の値を含むPass状態のインスタンスを作成する。
        /// </summary>
        /// <typeparam name="TPass">Pass状態時の型</typeparam>
        /// <typeparam name="TFail">Fail状態時の型</typeparam>
        /// <param name="value">格納する値</param>
        /// <returns>生成したインスタンス</returns>
        public static Result<TPass, TFail> NewPass<TPass, TFail>(TPass value = default(TPass)) =>
            new Result<TPass, TFail>(
                Maybe.Some(value), Maybe<TFail>.None);

        /// <summary>
        /// 引数がpass状態のResult型を生成する
        /// </summary>
        /// <typeparam name="TFail">Fail状態時の型</typeparam>
        /// <returns>Unit値(つまり値の値が必要ないとき)</returns>
        public static Result<Unit, TFail> NewPass<TFail>() =>
            NewPass<Unit, TFail>(Unit.Empty);

        /// <summary>
        /// 引数がpass状態のResult型を生成する
        /// </summary>
        /// <typeparam name="TPass">pass状態時の型</typeparam>
        /// <param name="value">pass値</param>
        /// <returns>PlaceHolder値(Fail時の値が不要の場合)</returns>
        public static Result<TPass, PlaceHolder> Pass<TPass>(TPass value = default(TPass)) =>
            new Result<TPass, PlaceHolder>(
                Maybe.Some(value), Maybe.None);

        /// <summary>
        /// 引数がpass状態のResult型を生成する
        /// </summary>
        /// <returns>Unit値(つまり値の値が必要ないとき)</returns>
        public static Result<Unit, PlaceHolder> Pass() =>
            Pass(Unit.Empty);

        /// <summary>
        /// 任意の型の値を含むFail状態のインスタンスを作成する。
        /// </summary>
        /// <typeparam name="TPass">Pass状態時の型</typeparam>
        /// <typeparam name="TFail">Fail状態時の型</typeparam>
        /// <param name="value">格納する値</param>
        /// <returns>生成したインスタンス</returns>
        public static Result<TPass, TFail> NewFail<TPass, TFail>(TFail value) =>
            new Result<TPass, TFail>(
                Maybe<TPass>.None, Maybe.Some(value));

        /// <summary>
        /// 引数がfail状態のResult型を生成する
        /// </summary>
        /// <typeparam name="TPass">pass状態時の型</typeparam>
        /// <returns>Unit値(つまり値の値が必要ないとき)</returns>
        public static Result<TPass, Unit> NewFail<TPass>() =>
            NewFail<TPass, Unit>(Unit.Empty);

        /// <summary>
        /// 引数がfail状態のResult型を生成する
        /// </summary>
        /// <typeparam name="TFail">fail状態時の型</typeparam>
        /// <param name="value">fail値</param>
        /// <returns>PlaceHolder値(Pass時の値が不要の場合)</returns>
        public static Result<PlaceHolder, TFail> Fail<TFail>(TFail value) =>
            new Result<PlaceHolder, TFail>(
                Maybe.None, Maybe.Some(value));

        /// <summary>
        /// 引数がfail状態のResult型を生成する
        /// </summary>
        /// <returns>Unit値(つまり値の値が必要ないとき)</returns>
        public static Result<PlaceHolder, Unit> Fail() =>
            Fail(Unit.Empty);

        /// <summary>
        /// Result(Passの場合)
        /// </summary>
        /// <typeparam name="TPass">pass状態の型</typeparam>
        /// <typeparam name="TFail">fail状態の型</typeparam>
        /// <param name="r">Result型</param>
        /// <returns>Result(Passの場合)</returns>
        public static bool IsPass<TPass, TFail>(Result<TPass, TFail> r) => r.IsPass;

        /// <summary>
        /// Result(Failの場合)
        /// </summary>
        /// <typeparam name="TPass">pass状態の型</typeparam>
        /// <typeparam name="TFail">fail状態の型</typeparam>
        /// <param name="r">Result型</param>
        /// <returns>Result(Failの場合)</returns>
        public static bool IsFail<TPass, TFail>(Result<TPass, TFail> r) => r.IsFail;

        /// <summary>
        /// Objectクラスからの継承メソッド(インテリセンスから消す)
        /// </summary>
        /// <param name="a">比較対象</param>
        /// <param name="b">比較対象</param>
        /// <returns>比較結果</returns>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static new bool Equals(object a, object b) => System.Object.Equals(a, b);

        /// <summary>
        /// Objectクラスからの継承メソッド(インテリセンスから消す)
        /// </summary>
        /// <param name="a">比較対象</param>
        /// <param name="b">比較対象</param>
        /// <returns>同一の判定結果</returns>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public static new bool ReferenceEquals(object a, object b) => System.Object.ReferenceEquals(a, b);
    }
}
