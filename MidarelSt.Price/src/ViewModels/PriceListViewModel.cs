/*
 * Wraps a PriceDataRecord for data binding: category, model name, type and horsepower are
 * read-only views of the record, while Price reads and writes through to it and raises
 * PropertyChanged when it changes.
 */
using System;
using System.ComponentModel;
using Midarel.St.Price.Models;

namespace Midarel.St.Price.ViewModels
{
    public class PriceListViewModel :INotifyPropertyChanged
    {
        PriceDataRecord _record;
        public PriceListViewModel(PriceDataRecord record)
        {
            _record = record;
        }

        public int Category
        {
            get
            {
                return _record.Category;
            }
        }
        public string ModelName
        {
            get
            {
                return _record.ModelName;
            }
        }
        public string Type
        {
            get
            {
                // A missing type is shown as an empty string.
                return _record.Type??"";
            }
        }     
        public string Horsepower
        {
            get
            {
                return _record.Horsepower.ToString();
            }
        }
        public double Price
        {
            get
            {
                // A missing price reads as 0, so an unset price and a zero price look the same
                // here.
                if (!_record.Price.HasValue)
                    return 0;
                return _record.Price.Value;
            }
            set
            {
                // Compares against the stored nullable value, so setting 0 on an unset price still
                // stores it and notifies.
                if (_record.Price != value)
                {
                    _record.Price = value;
                    OnPropertyChanged("Price");
                }
            }
        }

        /// <summary>
        /// Hands back the wrapped record that Price writes into.
        /// </summary>
        internal PriceDataRecord GetModel()
        {
            return _record;
        }

        public event PropertyChangedEventHandler PropertyChanged;
        protected virtual void OnPropertyChanged(string propertyName)
        {
            // Copying the delegate first means a handler removed on another thread after the null
            // check cannot cause a null call.
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null) handler(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
