using System.Collections.Generic;
using System.ComponentModel;
using Midarel.St.Price.ViewModels;
 
namespace Midarel.St.Price.Views
{
    /// <summary>
    /// 建値リストのビュー用インターフェース
    /// </summary>
    public interface IPriceListView
    {
        /// <summary>
        /// 機器リストを表示する
        /// </summary>
        /// <param name="list">機器リスト</param>
        void ShowList(BindingList<PriceListViewModel> list);
        /// <summary>
        /// Shows the list narrowed to one device category.
        /// </summary>
        void ShowList(BindingList<PriceListViewModel> list, DeviceCategory category);
        /// <summary>
        /// Shows the list narrowed to one category and to one type within it.
        /// </summary>
        void ShowList(BindingList<PriceListViewModel> list, DeviceCategory category, string type);

        /// <summary>
        /// Supplies the types that belong to the given category so the view can offer them for
        /// filtering.
        /// </summary>
        void ShowTypeOfCategory(IEnumerable<string> types, DeviceCategory category);

        /// <summary>
        /// 機器リストの取込ファイルのパスを取得する
        /// </summary>
        /// <returns>取込ファイルのパス</returns>
        string GetImportFilePath();
        /// <summary>
        /// 機器リスト取込みエラーを表示
        /// </summary>
        void ShowImportErrorMessage();
        /// <summary>
        /// 機器リスト取込み完了メッセージを表示する
        /// </summary>
        void ShowImportCompletedMessage();

        /// <summary>
        /// 保存時のファイルパスを取得する
        /// </summary>
        /// <returns>保存時のファイルパス</returns>
        string GetExportFilePath();
        /// <summary>
        /// 建値出力完了メッセージを表示する
        /// </summary>
        void ShowExportCompletedMessage();

        /// <summary>
        /// 保存完了メッセージを表示する
        /// </summary>
        void ShowSaveCompletedMessage();
    }
}
