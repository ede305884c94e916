/*
 * Holds either a pass value or a fail value as two Maybe fields, and the pass side alone decides
 * the state: IsPass reads _pass, and IsFail is just its negation. Match, GetOr and GetFailOr
 * unwrap whichever side applies. AndThen runs a further step only after a pass, and BindFail
 * recovers only from a fail. The two implicit conversions let a result built with PlaceHolder in
 * one type slot be assigned to any concrete type there, keeping the side that was set.
 */
using System;

namespace Midarel.St
{
    /// <summary>
    /// 成功(Pass)か失敗(Fail)のどちらかの値を持つ型。生成は静的クラス<see cref="Result"/>で行う。
    /// </summary>
    /// <typeparam name="TPass">Pass状態時の型</typeparam>
    /// <typeparam name="TFail">Fail状態時の型</typeparam>
    public sealed class Result<TPass, TFail>
    {
        /// <summary>
        /// Some exactly when the result passed; IsPass looks only at this field.
        /// </summary>
        private readonly Maybe<TPass> _pass;
        /// <summary>
        /// Read only on the fail path. Every construction in this file leaves this None when _pass
        /// is Some. A result with both sides None still counts as a fail and hands default(TFail)
        /// to fail handlers.
        /// </summary>
        private readonly Maybe<TFail> _fail;

        /// <summary>
        /// Internal, so outside code builds results through the Result factory class. Nothing here
        /// checks that exactly one argument is Some.
        /// </summary>
        internal Result(Maybe<TPass> pass, Maybe<TFail> fail)
        {
            _pass = pass;
            _fail = fail;
        }

        /// <summary>
        /// Pass状態の場合はtrue。
        /// </summary>
        public bool IsPass => _pass.IsSome;

        /// <summary>
        /// Fail状態の場合はtrue。
        /// </summary>
        public bool IsFail => !IsPass;

        /// <summary>
        /// Pass状態の値、Fail状態の場合は<paramref name="defaultValue"/>を返す。
        /// </summary>
        public TPass GetOr(TPass defaultValue) => _pass.GetOr(defaultValue);

        /// <summary>
        /// Fail状態の値、Pass状態の場合は<paramref name="defaultValue"/>を返す。
        /// </summary>
        public TFail GetFailOr(TFail defaultValue) => _fail.GetOr(defaultValue);

        /// <summary>
        /// 状態に応じて<paramref name="pass"/>か<paramref name="fail"/>の結果を返す。
        /// </summary>
        public R Match<R>(Func<TPass, R> pass, Func<TFail, R> fail) =>
            IsPass ? pass(_pass.GetOr(default(TPass))) : fail(_fail.GetOr(default(TFail)));

        /// <summary>
        /// 状態に応じて<paramref name="pass"/>か<paramref name="fail"/>を実行する。
        /// </summary>
        public void Match(Action<TPass> pass, Action<TFail> fail)
        {
            // On a pass, _pass is Some, so GetOr only unwraps it and its default is never used.
            // The fallback matters only on the fail branch when _fail is None.
            if (IsPass) pass(_pass.GetOr(default(TPass)));
            else fail(_fail.GetOr(default(TFail)));
        }

        /// <summary>
        /// Pass状態の場合は次の判定<paramref name="next"/>の結果、Fail状態の場合はこの失敗をそのまま返す。
        /// </summary>
        public Result<TNext, TFail> AndThen<TNext>(Func<Result<TNext, TFail>> next) =>
            IsPass ? next() : new Result<TNext, TFail>(Maybe<TNext>.None, _fail);

        /// <summary>
        /// Fail状態の場合はその値から<paramref name="binder"/>で作った結果、Pass状態の場合はこの値をそのまま返す。
        /// </summary>
        public Result<TPass, TNextFail> BindFail<TNextFail>(Func<TFail, Result<TPass, TNextFail>> binder) =>
            IsPass ? new Result<TPass, TNextFail>(_pass, Maybe<TNextFail>.None) : binder(_fail.GetOr(default(TFail)));

        /// <summary>
        /// <see cref="Result.Fail{TFail}(TFail)"/>の結果を任意のPass型の結果として受け取れるようにする。
        /// </summary>
        public static implicit operator Result<TPass, TFail>(Result<PlaceHolder, TFail> fail) =>
            new Result<TPass, TFail>(Maybe<TPass>.None, fail._fail);

        /// <summary>
        /// <see cref="Result.Pass{TPass}(TPass)"/>の結果を任意のFail型の結果として受け取れるようにする。
        /// </summary>
        public static implicit operator Result<TPass, TFail>(Result<TPass, PlaceHolder> pass) =>
            new Result<TPass, TFail>(pass._pass, Maybe<TFail>.None);
    }
}
