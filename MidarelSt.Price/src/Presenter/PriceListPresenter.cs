/*
 * Drives the price list screen: it loads price records through an IGateway, wraps them as
 * PriceListViewModel items in a BindingList and hands lists to the IPriceListView. Initialize must
 * run first, because Extract, RequestTypeOfCategory, Import, Export and Save all read
 * _bindingViewModels, which it fills. Import and Save move records between that list and an Excel
 * file or the gateway, converting view models back with GetModel. Export merges records extracted
 * from equipment data with the current list before writing. Records entering the list pass through
 * ContinuedModelFilter first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Midarel.St.Price.Views;
using Midarel.St.Price.ViewModels;
using Midarel.St.Price.Models;
using Midarel.St.Excel;
using Midarel.St.Entity;
using Midarel.Entity;

namespace Midarel.St.Price.Presenter
{
    public class PriceListPresenter
    {
        /// <summary>
        /// Receives every list and message; the presenter reads only file paths back from it.
        /// </summary>
        private IPriceListView _view;

        /// <summary>
        /// Read in Initialize and written in Save.
        /// </summary>
        private IGateway _gateway;

        /// <summary>
        /// 指定されたシリアル番号のみを扱うように制限する用のデータストリームを取得・設定します。
        /// </summary>
        private IEnumerable<string> _selectedModelNames;

        /// <summary>
        /// 価格管理一覧のデータソースを取得します。
        /// </summary>
        private BindingList<PriceListViewModel> _bindingViewModels;

        /// <summary>
        /// <see cref="PriceListPresenter"/> のインスタンスを初期化します。
        /// </summary>
        /// <param name="view">価格管理一覧画面。</param>
        /// <param name="gateway">価格管理のデータストリーム。</param>
        public PriceListPresenter(IPriceListView view, IGateway gateway)
            : this(view, gateway, null) {

        }
        
        /// <summary>
        /// リスト上に表示するシリアル番号のみを制限してインスタンスを初期化します。
        /// </summary>
        /// <param name="view">価格管理一覧画面。</param>
        /// <param name="gateway">価格管理のデータストリーム。</param>
        /// <param name="selectedModelNames">リスト上に表示するシリアル番号。</param>
        public PriceListPresenter(IPriceListView view, IGateway gateway, IEnumerable<string> selectedModelNames) {
            
            _view = view;
            _gateway = gateway;
            // The two-argument constructor leaves this null; in the shown code it is only passed
            // to Distribute and does not narrow the list built by CreateViewModel.
            _selectedModelNames = selectedModelNames;
            
        }
        
        /// <summary>
        /// 表示を初期化します。
        /// </summary>
        /// <exception cref="System.IO.IOException">ユーザーデータの初期化に失敗しました。</exception>
        /// <exception cref="System.Data.DataException">完成品価格一覧が見つからない、もしくは不当なデータでした。</exception>
        public void Initialize() {
             
            DatabaseDistributor distrbutor = new DatabaseDistributor();

            // A gateway with a Guid is first filled with initial records for missing model names.
            // Distribute initializes the gateway itself, so the else branch is needed only to
            // initialize it before GetList is called.
            if (distrbutor.IsDistributable(_gateway)) {
                distrbutor.Distribute(_gateway, _selectedModelNames);
            }
            else {
                _gateway.Initialize();
            }
            // CreateViewModel yields lazily; copying into a List runs the gateway read and the
            // filter once, so the BindingList holds a fixed set of items.
            List<PriceListViewModel> sortedModelSource = new List<PriceListViewModel>(CreateViewModel());
            _bindingViewModels = new BindingList<PriceListViewModel>(sortedModelSource);
            
            _view.ShowList(_bindingViewModels);

        }
        /// <summary>
        /// 価格一覧のビューモデルを作成します。
        /// </summary>
        /// <returns>価格一覧のビューモデル。</returns>
        private IEnumerable<PriceListViewModel> CreateViewModel() {
            // Uses the parameterless GetList, unlike Distribute, which passes model names.
            return CreateViewModel(_gateway.GetList());
        }

        /// <summary>
        /// 指定された完成品価格一覧出力データストリームから、ビューモデルを作成します。
        /// </summary>
        /// <param name="modelSource">完成品価格一覧情報のデータストリーム。</param>
        /// <returns>価格一覧のビューモデル。</returns>
        private IEnumerable<PriceListViewModel> CreateViewModel(IEnumerable<PriceDataRecord> modelSource) {

            foreach (PriceDataRecord record in ContinuedModelFilter.Filter(modelSource)) {
                yield return new PriceListViewModel(record);
            }

        }

        /// <summary>
        /// 指定されたカテゴリに合致する価格一覧のビューモデルを作成します。
        /// </summary>
        /// <param name="category">カテゴリ。</param>
        public void Extract(DeviceCategory category) {
            // Builds a separate BindingList from the matching items, leaving _bindingViewModels
            // unchanged so a later Extract still filters the full list.
            BindingList<PriceListViewModel> list = new BindingList<PriceListViewModel>(
                                                        new List<PriceListViewModel>(
                                                            this.GetViewModelOfCategory(category)
                                                            )
                                                        );
            _view.ShowList(list, category);
        }
        
        /// <summary>
        /// 指定されたカテゴリと種別に合致する価格一覧のビューモデルを作成します。
        /// </summary>
        /// <param name="category">カテゴリ。</param>
        /// <param name="type">機種種別。</param>
        public void Extract(DeviceCategory category, string type) {
            // Both category and type must match; type uses ordinary string equality, so case and
            // spacing matter.
            BindingList<PriceListViewModel> list = new BindingList<PriceListViewModel>(
                                                        new List<PriceListViewModel>(
                                                            this.GetViewModelOfCategoryAndType(category, type)
                                                            )
                                                        );
            _view.ShowList(list, category, type);
        }

        /// <summary>
        /// 指定されたカテゴリに合致する今の価格一覧のビューモデルを取得します。
        /// </summary>
        /// <param name="category">カテゴリ。</param>
        /// <returns>価格一覧のビューモデル。</returns>
        private IEnumerable<PriceListViewModel> GetViewModelOfCategory(DeviceCategory category) {

            // Enumeration is deferred, so it reads whatever _bindingViewModels holds when
            // iterated; before Initialize it is null and iteration throws. Category is stored as
            // int, so the enum is cast for the comparison.
            foreach (PriceListViewModel model in _bindingViewModels) {
                if (model.Category == (int)category) {
                    yield return model;
                }
            }

        }

        /// <summary>
        /// 指定されたカテゴリと種別に合致する価格一覧のビューモデルを作成します。
        /// </summary>
        /// <param name="category">カテゴリ。</param>
        /// <param name="type">機種種別。</param>
        /// <returns>価格一覧のビューモデル。</returns>
        private IEnumerable<PriceListViewModel> GetViewModelOfCategoryAndType(DeviceCategory category, string type) {

            foreach (PriceListViewModel model in _bindingViewModels) {
                if (model.Category == (int)category && model.Type == type) {
                    yield return model;
                }
            }

        }

        /// <summary>
        /// カテゴリ分けされた機種の種別を要求します。
        /// </summary>
        /// <param name="category">機種のカテゴリ。</param>
        public void RequestTypeOfCategory(DeviceCategory category) {
            IEnumerable<PriceListViewModel> list = this.GetViewModelOfCategory(category);
            List<string> typeList = new List<string>();
            // Collects distinct types in the order first seen: for types A, B, A the view receives
            // A, B. A null Type is kept once, since List.Contains matches null.
            foreach (PriceListViewModel model in list) {
                if (!typeList.Contains(model.Type)) {
                    typeList.Add(model.Type);
                }
            }
            _view.ShowTypeOfCategory(typeList, category);
        }

        /// <summary>
        /// 外部からデータをインポートします。
        /// </summary>
        public void Import() {

            //ファイルパスを取得
            string filePath = _view.GetImportFilePath();
            // A null or empty path ends the import with no message and no change.
            if (string.IsNullOrEmpty(filePath)) {
                return;
            }

            //インポーターを作成
            Importer importer = this.CreateImporter();

            //インポート可能かどうか調べる
            if (!importer.IsImpotableFile(filePath)) {
                _view.ShowImportErrorMessage();
                return;
            }

            //インポートして、現データにマージする
            IEnumerable<PriceDataRecord> modelSource = importer.Import(filePath);
            // Merging into a collection built from the current view models keeps unsaved edits;
            // nothing is written to the gateway until Save.
            PriceDataRecordCollection newModelCollection = this.GetBindingRecordCollection();
            newModelCollection.Merge(modelSource);

            //完了通知
            _view.ShowImportCompletedMessage();

            //入れ替えてビューモデルに読み直す
            List<PriceListViewModel> viewModelCollection = new List<PriceListViewModel>(this.CreateViewModel(newModelCollection));
            // The rebuilt list passes through ContinuedModelFilter again, so imported records the
            // filter rejects are not shown.
            _bindingViewModels = new BindingList<PriceListViewModel>(viewModelCollection);

            //表示する
            _view.ShowList(_bindingViewModels);

        }

        /// <summary>
        /// 現データ群を <see cref="PriceDataRecordCollection"/> にして返します。
        /// </summary>
        /// <returns></returns>
        private PriceDataRecordCollection GetBindingRecordCollection() {

            // Converts each view model back with GetModel in binding order; Import, Export and
            // Save all use this as the current data.
            PriceDataRecordCollection result = new PriceDataRecordCollection();
            foreach (PriceListViewModel viewModel in _bindingViewModels) {
                result.Add(viewModel.GetModel());
            }
            return result;

        }

        /// <summary>
        /// <see cref="Importer"/> のインスタンスを初期化します。
        /// </summary>
        /// <returns></returns>
        private Importer CreateImporter() {
            // A new Excel manager is created for every import.
            return new Importer(new ExcelManagerFactory().Create());
        }

        /// <summary>
        /// 外部にデータをエクスポートします。
        /// </summary>
        /// <param name="equipment">装置情報。</param>
        /// <param name="accessories">オプション品の一覧。</param>
        /// <param name="predicate">オプションの真偽値を判定する処理</param>
        public void Export(EquipmentEntity equipment, OptionalAccessoryCollection accessories, Predicate<int> predicate) {

            //エクスポート先を要求
            string filePath = _view.GetExportFilePath();
            // A null or empty export path ends the export before any extraction or file work.
            if (string.IsNullOrEmpty(filePath)) {
                return;
            }

            //シートに書き込むリストを作る
            IEnumerable<PriceDataRecord> sheetRecords = this.GetOutputSource(equipment, accessories, predicate);

            //エクスポーターを作る
            Exporter exporter = this.CreateExporter();
            // Records are written with extracted ones first, then the appended current ones.
            exporter.Export(filePath, sheetRecords);

            //完了通知
            _view.ShowExportCompletedMessage();

        }

        /// <summary>
        /// 指定されたオプションに合致する <see cref="DataSourceExtractor"/> をロードして、データストリームを作成します。
        /// </summary>
        /// <param name="predicate">オプションの真偽値を判定する処理</param>
        private IEnumerable<PriceDataRecord> GetOutputSource(EquipmentEntity equipment, OptionalAccessoryCollection accessories, Predicate<int> predicate) {

            PriceDataRecordCollection collection = new PriceDataRecordCollection();

            //モデルデータを作成
            DataSourceExtractor mode = new DataSourceExtractor();
            // Extracted equipment records are filtered before the current records are merged in
            // below.
            collection.AddRange(ContinuedModelFilter.Filter(mode.Extract(equipment, accessories, predicate)));

            //モデルデータを更新
            foreach (PriceDataRecord recorde in this.GetBindingRecordCollection()) {
                bool isAdded = false;
                foreach (PriceDataRecord addedRecord in collection) {
                    if (recorde.Category == addedRecord.Category && recorde.ModelName == addedRecord.ModelName) {
                        addedRecord.Type = recorde.Type;
                        addedRecord.Horsepower = recorde.Horsepower;
                        addedRecord.Price = recorde.Price;
                        addedRecord.Memo = recorde.Memo;
                        addedRecord.DeleteFlag = recorde.DeleteFlag;
                        isAdded = true;
                        break;
                    }
                }
                // Adding only after the inner loop has finished keeps the collection from changing
                // while it is enumerated.
                if (!isAdded) {
                    collection.Add(recorde);
                }
            }

            return collection;

        }

        /// <summary>
        /// <see cref="Exporter"/> のインスタンスを初期化します。
        /// </summary>
        /// <returns></returns>
        private Exporter CreateExporter() {
            // A new Excel manager is created for every export.
            return new Exporter(new ExcelManagerFactory().Create());
        }
        
        public void Save() {

            // Edits and imported records reach the gateway only here; Import and Extract change
            // in-memory lists alone.
            this._gateway.Merge(this.GetBindingRecordCollection());

            this._view.ShowSaveCompletedMessage();
        }
    }
}
