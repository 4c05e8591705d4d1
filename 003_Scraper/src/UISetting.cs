using System.ComponentModel;

namespace Scraper
{
    /// <summary>
    /// One setting of a project: the State of its selector or check (the index of the checked button) and the
    /// Value of its text box. State changes are announced, so the bound selector follows the code.
    /// </summary>
    public class UISetting : INotifyPropertyChanged
    {
        private int _state;

        public UISetting()
        {
        }

        public UISetting(int state, string value)
        {
            _state = state;
            Value = value;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public int State
        {
            get { return _state; }
            set
            {
                _state = value;
                if (PropertyChanged != null) PropertyChanged(this, new PropertyChangedEventArgs("State"));
            }
        }

        public string Value { get; set; }
    }
}
