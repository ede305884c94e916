using System.Drawing;
using System.Drawing.Printing;

namespace Midarel.St.Excel
{
    /// <summary>
    /// Excelマネージャーのインターフェイス
    /// </summary>
    public interface IExcelManager
    {
        /// <summary>
        /// シート枚数を取得
        /// </summary>
        int MaxSheets { get; }

        /// <summary>
        /// 列数を取得
        /// </summary>
        int MaxColumns { get; }

        /// <summary>
        /// 行数を取得
        /// </summary>
        int MaxRows { get; }


        /// <summary>
        /// アクティブなシートを取得または設定
        /// </summary>
        object Sheet { get; set; }


        /// <summary>
        /// 印刷設定
        /// </summary>
        IExcelPrintOptions PrintOptions { get; }


        /// <summary>
        /// Excelファイルを読み込む
        /// </summary>
        /// <param name="filePath">ファイル名</param>
        void Load(string filePath);


        /// <summary>
        /// Excelファイルを保存する
        /// </summary>
        /// <param name="filePath">ファイル名</param>
        void Save(string filePath);


        /// <summary>
        /// シートを追加
        /// </summary>
        /// <param name="sheetName"></param>
        void Add(string sheetName);


        /// <summary>
        /// シートをコピー
        /// </summary>
        /// <param name="source">コピー元のシート</param>
        /// <param name="destination">コピー先のシート</param>
        /// <param name="startColumn">開始列</param>
        /// <param name="startRow">開始行</param>
        /// <param name="finalColumn">終わり列</param>
        /// <param name="finalRow">終わり行</param>
        void Copy(string source, string destination, int startColumn, int startRow, int finalColumn, int finalRow);


        /// <summary>
        /// アクティブなシートを削除する
        /// </summary>
        void Remove();


        /// <summary>
        /// シートが存在するか確認
        /// </summary>
        /// <param name="sheetName">シート名</param>
        /// <returns>シートが存在する場合は true を、それ以外の場合は false を返す</returns>
        bool Exists(string sheetName);


        /// <summary>
        /// 値を取得する
        /// </summary>
        /// <param name="columnIndex">列</param>
        /// <param name="rowIndex">行</param>
        /// <returns>取得した値</returns>
        object GetValue(int columnIndex, int rowIndex);


        /// <summary>
        /// 値を設定する
        /// </summary>
        /// <param name="columnIndex">列</param>
        /// <param name="rowIndex">行</param>
        /// <param name="value">値</param>
        void SetValue(int columnIndex, int rowIndex, object value);


        /// <summary>
        /// 画像を貼り付ける
        /// </summary>
        /// <param name="columnIndex">図の左上に配置する列の位置</param>
        /// <param name="rowIndex">図の左上に配置する行の位置</param>
        /// <param name="filePath">画像ファイルのパス</param>
        /// <param name="zoom">1倍の場合は0</param>
        void SetPicture(int columnIndex, int rowIndex, string filePath, float zoom);


        /// <summary>
        /// 画像を貼り付ける
        /// </summary>
        /// <param name="columnIndex">図の左上に配置する列の位置</param>
        /// <param name="rowIndex">図の左上に配置する行の位置</param>
        /// <param name="bitmap">System.Drawing.Image のインスタンス</param>
        /// <param name="zoom">1倍の場合は0</param>
        void SetPicture(int columnIndex, int rowIndex, Image bitmap, float zoom);


        /// <summary>
        /// シートの表示設定
        /// </summary>
        /// <param name="visible">表示設定</param>
        void SetSheetVisible(bool visible);


        /// <summary>
        /// 列幅を指定する
        /// </summary>
        /// <param name="firstIndex">最初の列番号</param>
        /// <param name="lastIndex">最後の列番号</param>
        /// <param name="width">幅（単位：ピクセル）</param>
        void SetColumnWidth(int firstIndex, int lastIndex, float width);

        /// <summary>
        /// 行幅を指定する
        /// </summary>
        /// <param name="firstIndex">最初の行番号</param>
        /// <param name="lastIndex">最後の行番号</param>
        /// <param name="height">高さ（単位：ピクセル）</param>
        void SetRowHeight(int firstIndex, int lastIndex, float height);


        /// <summary>
        /// 列の表示状態を得る
        /// </summary>
        /// <param name="columnIndex">列番号</param>
        /// <returns>列の表示状態</returns>
        bool GetColumnVisible(int columnIndex);


        /// <summary>
        /// 指定範囲の列の表示状態を変更する
        /// </summary>
        /// <param name="firstIndex">最初の列番号</param>
        /// <param name="lastIndex">最後の列番号</param>
        /// <param name="visible">表示／非表示</param>
        void SetColumnVisible(int firstIndex, int lastIndex, bool visible);


        /// <summary>
        /// 指定範囲の行の表示状態を変更する
        /// </summary>
        /// <param name="firstIndex">最初の行番号</param>
        /// <param name="lastIndex">最後の行番号</param>
        /// <param name="visible">表示／非表示</param>
        void SetRowVisible(int firstIndex, int lastIndex, bool visible);


        /// <summary>
        /// 枠線のスタイルを指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="index">適応場所</param>
        /// <param name="style">罫線のスタイル</param>
        /// <param name="color">色コード</param>
        void SetBoderStyle(string range, BorderLineIndex index, BorderLineStyle style, Color color);


        /// <summary>
        /// 背景のスタイルを指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="pattern">塗りつぶしのスタイル</param>
        /// <param name="color">色コード</param>
        void SetBackColor(string range, int pattern, Color color);


        /// <summary>
        /// 文字のスタイルを指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="family">フォント</param>
        /// <param name="bold">太字</param>
        /// <param name="size">フォントサイズ</param>
        /// <param name="color">色コード</param>
        void SetFontStyle(string range, string family, bool bold, float size, Color color);


        /// <summary>
        /// 文字のセルの配置を指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="horizontal">横位置</param>
        /// <param name="vertical">縦位置</param>
        void SetAlignment(string range, int horizontal, int vertical);


        /// <summary>
        /// 指定されたセル範囲の書式を指定する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="formatString">書式文字列</param>
        void SetFormatString(string range, string formatString);


        /// <summary>
        /// 指定されたセル範囲内の文字列を折り返して全体を表示する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="wrapText">設定値</param>
        void SetWrapText(string range, bool wrapText);


        /// <summary>
        /// 指定されたセル範囲の文字サイズを変更して、全体を表示する
        /// </summary>
        /// <param name="range">指定範囲</param>
        /// <param name="shrinkToFit">設定値</param>
        void SetShrinkToFit(string range, bool shrinkToFit);


        /// <summary>
        /// 指定されたセルに文字及びハイパーリンクを出力する
        /// </summary>
        /// <param name="columnIndex"></param>
        /// <param name="rowIndex"></param>
        /// <param name="value">文字列</param>
        /// <param name="address">リンク先</param>
        void SetHyperlinks(int columnIndex, int rowIndex, object value, string address);


        /// <summary>
        /// 指定されたセルを改ページに指定する
        /// </summary>
        /// <param name="columnIndex"></param>
        /// <param name="rowIndex"></param>
        /// <param name="type">0：None 、1：Manual 、2：Automatic</param>
        void SetPageBreak(int columnIndex, int rowIndex, int type);


        /// <summary>
        /// 指定されたセル範囲を結合する
        /// </summary>
        /// <param name="range">指定範囲</param>
        void MergeRange(string range);


        /// <summary>
        /// 指定された範囲の列幅を自動調整する
        /// </summary>
        /// <param name="firstIndex">最初の列番号</param>
        /// <param name="lastIndex">最後の列番号</param>
        void AutofitColumn(int firstIndex, int lastIndex);


        /// <summary>
        /// 指定された範囲の行幅を自動調整する
        /// </summary>
        /// <param name="firstIndex">最初の行番号</param>
        /// <param name="lastIndex">最後の行番号</param>
        void AutofitRow(int firstIndex, int lastIndex);


        /// <summary>
        /// Excel形式で印刷するのに必要なPrintDocumentを取得する
        /// </summary>
        /// <returns>PrintDocument</returns>
        PrintDocument GetPrintDocument();
    }
}
