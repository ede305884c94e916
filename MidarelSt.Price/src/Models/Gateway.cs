/*
 * Stores and reads a price list kept in one SQLite table, PriceList, keyed by category and model
 * name. Each public method opens its own SQLiteAccess from the stored connection string and closes
 * it before returning, or, for the GetList iterators, when enumeration ends. Initialize must run
 * first so the table exists. Merge then upserts records inside one transaction, checking each key
 * to choose Update or Insert. Values bind through AddParameter to positional ? placeholders, so
 * the order of AddParameter calls must match the placeholder order in each SQL string.
 */
using System.Collections.Generic;
using System.Data;
using System.Text;
using VALRIVIA.Framework.Dao.SQLite;

namespace Midarel.St.Price.Models
{
    /// <summary>
    /// Serves both IGateway for setup, merging and listing, and ISelector for per-model lookups,
    /// over the same connection string.
    /// </summary>
    public class Gateway : IGateway, ISelector
    {
        //接続先 データベースファイルのパス
        private string _connectionString;

        #region ■プロパティ
        /// <summary>
        /// Set once by the constructor and read-only outside it; nothing in this class reads it.
        /// </summary>
        public string Guid { get; private set; }
        #endregion

        #region ●コンストラクタ
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="guid">個体毎に一意のID</param>
        /// <param name="connectionString">ConnectionString to sqlite database</param>
        public Gateway(string guid, string connectionString)
        {
            this.Guid = guid;
            // Only stored here; no connection opens until a method runs, so a bad connection
            // string surfaces on first use.
            _connectionString = connectionString;
        }
        #endregion

        #region ○初期化
        /// <summary>
        /// 初期化
        /// </summary>
        public void Initialize()
        {
            // Creation runs only when ExistsTable finds no table, so calling Initialize again on a
            // file that is already set up does nothing.
            if (!ExistsTable()) CreateDatabase();
        }
        /// <summary>
        /// テーブルの存在を確認
        /// </summary>
        /// <returns>テーブルが存在する場合はtrue</returns>
        public bool ExistsTable()
        {
            // Counts every table in the file, not only PriceList, so any table at all makes this
            // return true.
            string sql = "SELECT COUNT(*) FROM sqlite_master WHERE type = 'table';";

            object value = null;

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql))
            {
                value = command.ExecuteScalar();
            }
            // The null and DBNull checks guard the cast to long, the integer type the scalar COUNT
            // result is cast to here.
            return value != null && !(value is System.DBNull) && (long)value != 0;
        }
        /// <summary>
        /// テーブルを新規作成する
        /// </summary>
        private void CreateDatabase()
        {
            StringBuilder sql = new StringBuilder();
            // Category and ModelName together form the key, so one model name can appear once per
            // category; DeleteFlag is 0 when not given, and Insert relies on this column order.
            sql.Append("CREATE TABLE PriceList(")
                .Append("    Category   INTEGER")
                .Append("  , ModelName  TEXT")
                .Append("  , Type       TEXT")
                .Append("  , Horsepower REAL")
                .Append("  , Price      REAL")
                .Append("  , Memo       TEXT")
                .Append("  , DeleteFlag INTEGER DEFAULT 0")
                .Append("  , PRIMARY KEY (")
                .Append("        Category, ModelName")
                .Append("    )")
                .Append(");");

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql.ToString())) command.ExecuteNonQuery();
        }
        #endregion

        #region ○マージ
        /// <summary>
        /// 複数件のデータをマージ
        /// </summary>
        /// <param name="records"></param>
        public void Merge(IEnumerable<PriceDataRecord> records)
        {
            // All records share one connection and one transaction; if any statement throws,
            // Commit is never reached and disposing the transaction discards the partial work.
            using (var access = new SQLiteAccess(_connectionString))
            using (DbTransaction trn = access.BeginTransaction())
            {
                foreach (var item in records)
                {
                    // A record whose Category and ModelName already exist overwrites that row,
                    // otherwise it is added; a key repeated later in the same input updates the
                    // row the earlier one inserted, since both run in the same transaction.
                    if (ExistsRecord(item, access, trn)) Update(item, access, trn);
                    else Insert(item, access, trn);
                }
                trn.Commit();
            }
        }
        /// <summary>
        /// 主キーから同一データの存在を確認
        /// </summary>
        /// <param name="record">対象データ</param>
        /// <param name="access">Data Accessor</param>
        /// <param name="trn">Transaction</param>
        /// <returns></returns>
        private bool ExistsRecord(PriceDataRecord record, SQLiteAccess access, DbTransaction trn)
        {
            using (var command = access.CreateCommand(trn))
            {
                command.CommandText = "SELECT COUNT(*) FROM PriceList WHERE Category = ? AND ModelName = ?;";
                // Binds in call order to the two placeholders, Category first, then ModelName.
                AddParameter(command, record.Category);
                AddParameter(command, record.ModelName);

                var reader = command.ExecuteReader();
                // COUNT yields a single row, so only the first row is read; if none is read the
                // method returns false.
                while (reader.Read()) 
                    return reader.GetInt32(0) != 0;
            }
            return false;
        }
        /// <summary>
        /// データの挿入
        /// </summary>
        /// <param name="record">対象データ</param>
        /// <param name="access">Data Accessor</param>
        /// <param name="trn">Transaction</param>
        private void Insert(PriceDataRecord record, SQLiteAccess access, DbTransaction trn)
        {
            using (var command = access.CreateCommand(trn))
            {
                // No column list is named, so the seven values must follow the CREATE TABLE column
                // order, which the calls below keep.
                command.CommandText = "INSERT INTO PriceList VALUES (?, ?, ?, ?, ?, ?, ?);";
                AddParameter(command, record.Category);
                AddParameter(command, record.ModelName);
                AddParameter(command, record.Type);
                AddParameter(command, record.Horsepower);
                AddParameter(command, record.Price);
                AddParameter(command, record.Memo);
                AddParameter(command, record.DeleteFlag);
                command.ExecuteNonQuery();
            }
        }
        /// <summary>
        /// データの更新
        /// </summary>
        /// <param name="record">対象データ</param>
        /// <param name="access">Data Accessor</param>
        /// <param name="trn">Transaction</param>
        private void Update(PriceDataRecord record, SQLiteAccess access, DbTransaction trn)
        {
            using (var command = access.CreateCommand(trn))
            {
                command.CommandText = "UPDATE PriceList SET Type = ?, Horsepower = ?, Price = ?, Memo = ?, DeleteFlag = ? WHERE Category = ? AND ModelName = ?;";
                AddParameter(command, record.Type);
                AddParameter(command, record.Horsepower);
                AddParameter(command, record.Price);
                AddParameter(command, record.Memo);
                AddParameter(command, record.DeleteFlag);
                // Key values bind last to match the WHERE clause; the key columns themselves are
                // never changed by an update.
                AddParameter(command, record.Category);
                AddParameter(command, record.ModelName);
                command.ExecuteNonQuery();
            }
        }
        #endregion

        #region ○モデル取得
        /// <summary>
        /// 機器リスト 一覧を取得する
        /// </summary>
        public IEnumerable<PriceDataRecord> GetList()
        {
            // Being an iterator, nothing runs until enumeration starts; the connection and reader
            // stay open while the caller iterates and close when it finishes or disposes the
            // enumerator.
            string sql = "SELECT * FROM PriceList;";

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql))
            using (var reader = command.ExecuteReader())
            {
                while (reader.Read())
                {
                    yield return PriceDataReaderMapper.Map(reader);
                }
            }
        }
        /// <summary>
        /// 機器リスト 一覧を取得する
        /// </summary>
        public IEnumerable<PriceDataRecord> GetList(IEnumerable<string> modelNames)
        {
            // Copying the names lets them be counted for placeholders and then bound while reading
            // the input once; inside this iterator that happens on the first MoveNext, not at the
            // call.
            var names = new List<string>(modelNames);
            string values = "";
            foreach (var item in names)
            {
                if (values != "") values += ",";
                values += "?";
            }

            string sql = "SELECT * FROM PriceList WHERE ModelName IN (?);";
            // The template has a single ?, which is swapped for one ? per name; for three names
            // the clause becomes IN (?,?,?), and with no names it becomes IN ().
            sql = sql.Replace("?", values);

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql))
            {
                // Names bind in list order to the generated placeholders.
                foreach (var item in names) AddParameter(command, item);

                using (var reader = command.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        yield return PriceDataReaderMapper.Map(reader);
                    }
                }
            }
        }
        /// <summary>
        /// 指定したモデル名の機材のタイプを取得
        /// </summary>
        /// <param name="modelName">モデル名</param>
        /// <returns>タイプ</returns>
        public string GetTypeOfModel(string modelName)
        {
            // Matches on ModelName alone, so if the model exists under several categories,
            // ExecuteScalar yields the Type from the first row returned.
            string sql = "SELECT Type From PriceList WHERE ModelName = ?;";

            object value = null;

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql))
            {
                AddParameter(command, modelName);
                value = command.ExecuteScalar();
            }
            // A missing model and a NULL Type both give an empty string.
            if (value != null && !(value is System.DBNull))
            {
                return value.ToString();
            }
            return "";
        }
        /// <summary>
        /// 指定したモデル名の機材の建値を取得 
        /// </summary>
        /// <param name="modelName">モデル名</param>
        /// <returns>建値</returns>
        public double GetPrice(string modelName)
        {
            string sql = "SELECT Price FROM PriceList WHERE ModelName = ?;";

            object value = null;

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql))
            {
                AddParameter(command, modelName);
                value = command.ExecuteScalar();
            }

            if (value != null && !(value is System.DBNull))
            {
                // The float check widens a single-precision value; otherwise the value is unboxed
                // as double. A missing model or a NULL Price returns 0.0.
                return value is float ? (float)value : (double)value;
            }
            return 0.0;
        }
        /// <summary>
        /// 指定したモデル名の機材の建値（複数）を取得 
        /// </summary>
        /// <param name="modelNames">モデル名</param>
        /// <returns>建値</returns>
        public double GetTotalPrice(IEnumerable<string> modelNames)
        {
            // Sums Price over every matching row, including the same model under different
            // categories; a name given twice still counts once, because IN only tests membership.
            string sql = "SELECT SUM(Price) FROM PriceList WHERE ModelName IN (?);";

            var names = new List<string>(modelNames);
            string empty = string.Empty;
            foreach (var item in names)
            {
                // Same placeholder building as GetList, so two names give IN (?,?).
                if (!string.IsNullOrEmpty(empty)) empty += ",";
                empty += "?";
            }

            object value = null;

            using (var access = new SQLiteAccess(_connectionString))
            using (var command = access.CreateCommand(sql.Replace("?", empty)))
            {
                foreach (var item in names) AddParameter(command, item);
                value = command.ExecuteScalar();
            }

            // SUM over no matching rows yields NULL, which becomes 0.0 here.
            if (value != null && !(value is System.DBNull))
            {
                return value is float ? (float)value : (double)value;
            }
            return 0.0;
        }

        /// <summary>
        /// Parameters are created without names, so they bind to ? placeholders only by the order
        /// in which they are added.
        /// </summary>
        private void AddParameter(DbCommand command, object value)
        {
            IDbDataParameter parameter = command.CreateParameter();
            parameter.Value = value;
            command.Parameters.Add(parameter);
        }
        #endregion
    }
}
