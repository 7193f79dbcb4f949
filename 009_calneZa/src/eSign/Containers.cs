using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.Serialization;
using calneZa.Extensions;

namespace calneZa.eSign
{
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[System.Runtime.Serialization.DataContractAttribute(Name="UploadContainer", Namespace="http://schemas.datacontract.org/2004/07/calneZarary")]
	[System.SerializableAttribute()]
	public class UploadContainer : object, System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
    {

		[System.NonSerializedAttribute()]
		private System.Runtime.Serialization.ExtensionDataObject extensionDataField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string DocIDField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string FileNameField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string FilePathField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private int GroupIDField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private bool IsFormRequestField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string JsonDataField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int LemonstandIDField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private bool LockOutAfter3Field;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private System.Collections.Generic.Dictionary<string, string> MergeFieldsField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private int PageCountField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int ReferenceIDField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private bool RequiresPinField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private string SenderCompanyField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private string SenderEmailField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private string SenderFirstNameField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private string SenderLastNameField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private calneZa.eSign.ESignContact[] SignersField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private bool isLiveField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private string ServiceVersionField;

        [global::System.ComponentModel.BrowsableAttribute(false)]
		public System.Runtime.Serialization.ExtensionDataObject ExtensionData
		{
			get
			{
				return this.extensionDataField;
			}
			set
			{
				this.extensionDataField = value;
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string DocID
		{
			get
			{
				return this.DocIDField;
			}
			set
			{
				if ((object.ReferenceEquals(this.DocIDField, value) != true))
				{
					this.DocIDField = value;
					this.RaisePropertyChanged("DocID");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string FileName
		{
			get
			{
				return this.FileNameField;
			}
			set
			{
				if ((object.ReferenceEquals(this.FileNameField, value) != true))
				{
					this.FileNameField = value;
					this.RaisePropertyChanged("FileName");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string FilePath
		{
			get
			{
				return this.FilePathField;
			}
			set
			{
				if ((object.ReferenceEquals(this.FilePathField, value) != true))
				{
					this.FilePathField = value;
					this.RaisePropertyChanged("FilePath");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public int GroupID
		{
			get
			{
				return this.GroupIDField;
			}
			set
			{
				if ((this.GroupIDField.Equals(value) != true))
				{
					this.GroupIDField = value;
					this.RaisePropertyChanged("GroupID");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public bool IsFormRequest
		{
			get
			{
				return this.IsFormRequestField;
			}
			set
			{
				if ((this.IsFormRequestField.Equals(value) != true))
				{
					this.IsFormRequestField = value;
					this.RaisePropertyChanged("IsFormRequest");
				}
			}
		}

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string JsonData
        {
            get
            {
                return this.JsonDataField;
            }
            set
            {
                if ((object.ReferenceEquals(this.JsonDataField, value) != true))
                {
                    this.JsonDataField = value;
                    this.RaisePropertyChanged("JsonData");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public int LemonstandID
        {
            get
            {
                return this.LemonstandIDField;
            }
            set
            {
                if ((this.LemonstandIDField.Equals(value) != true))
                {
                    this.LemonstandIDField = value;
                    this.RaisePropertyChanged("LemonstandID");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
		public bool LockOutAfter3
		{
			get
			{
				return this.LockOutAfter3Field;
			}
			set
			{
				if ((this.LockOutAfter3Field.Equals(value) != true))
				{
					this.LockOutAfter3Field = value;
					this.RaisePropertyChanged("LockOutAfter3");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public System.Collections.Generic.Dictionary<string, string> MergeFields
		{
			get
			{
				return this.MergeFieldsField;
			}
			set
			{
				if ((object.ReferenceEquals(this.MergeFieldsField, value) != true))
				{
					this.MergeFieldsField = value;
					this.RaisePropertyChanged("MergeFields");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public int PageCount
		{
			get
			{
				return this.PageCountField;
			}
			set
			{
				if ((this.PageCountField.Equals(value) != true))
				{
					this.PageCountField = value;
					this.RaisePropertyChanged("PageCount");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public int ReferenceID
		{
			get
			{
				return this.ReferenceIDField;
			}
			set
			{
				if ((this.ReferenceIDField.Equals(value) != true))
				{
					this.ReferenceIDField = value;
					this.RaisePropertyChanged("ReferenceID");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public bool RequiresPin
		{
			get
			{
				return this.RequiresPinField;
			}
			set
			{
				if ((this.RequiresPinField.Equals(value) != true))
				{
					this.RequiresPinField = value;
					this.RaisePropertyChanged("RequiresPin");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string SenderCompany
		{
			get
			{
				return this.SenderCompanyField;
			}
			set
			{
				if ((object.ReferenceEquals(this.SenderCompanyField, value) != true))
				{
					this.SenderCompanyField = value;
					this.RaisePropertyChanged("SenderCompany");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string SenderEmail
		{
			get
			{
				return this.SenderEmailField;
			}
			set
			{
				if ((object.ReferenceEquals(this.SenderEmailField, value) != true))
				{
					this.SenderEmailField = value;
					this.RaisePropertyChanged("SenderEmail");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string SenderFirstName
		{
			get
			{
				return this.SenderFirstNameField;
			}
			set
			{
				if ((object.ReferenceEquals(this.SenderFirstNameField, value) != true))
				{
					this.SenderFirstNameField = value;
					this.RaisePropertyChanged("SenderFirstName");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string SenderLastName
		{
			get
			{
				return this.SenderLastNameField;
			}
			set
			{
				if ((object.ReferenceEquals(this.SenderLastNameField, value) != true))
				{
					this.SenderLastNameField = value;
					this.RaisePropertyChanged("SenderLastName");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public calneZa.eSign.ESignContact[] Signers
		{
			get
			{
				return this.SignersField;
			}
			set
			{
				if ((object.ReferenceEquals(this.SignersField, value) != true))
				{
					this.SignersField = value;
					this.RaisePropertyChanged("Signers");
				}
			}
		}

        [System.Runtime.Serialization.DataMemberAttribute()]
        public bool isLive
        {
            get
            {
                return this.isLiveField;
            }
            set
            {
                if ((this.isLiveField.Equals(value) != true))
                {
                    this.isLiveField = value;
                    this.RaisePropertyChanged("isLive");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute(Order=18)]
        public string ServiceVersion {
            get {
                return this.ServiceVersionField;
            }
            set {
                if ((object.ReferenceEquals(this.ServiceVersionField, value) != true)) {
                    this.ServiceVersionField = value;
                    this.RaisePropertyChanged("ServiceVersion");
                }
            }
        }

		public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;
		
		protected void RaisePropertyChanged(string propertyName)
		{
			System.ComponentModel.PropertyChangedEventHandler propertyChanged = this.PropertyChanged;
			if ((propertyChanged != null))
			{
				propertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(propertyName));
			}
		}
	}
	
	[System.Diagnostics.DebuggerStepThroughAttribute()]
	[System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
	[System.Runtime.Serialization.DataContractAttribute(Name="ESignContact", Namespace="http://schemas.datacontract.org/2004/07/calneZarary")]
	[System.SerializableAttribute()]
	public partial class ESignContact : calneZa.eSign.IContact
	{
		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string AccessCodeField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private int CountDateField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private int CountInitField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private int CountSignField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string EmailField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string FirstNameField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private string LastNameField;

		[System.Runtime.Serialization.OptionalFieldAttribute()]
		private calneZa.eSign.Question[] QuestionsField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
        private int countPrintField;

        [System.Runtime.Serialization.OptionalFieldAttribute()]
		private int SignerOrderField;

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string AccessCode
		{
			get
			{
				return this.AccessCodeField;
			}
			set
			{
				if ((object.ReferenceEquals(this.AccessCodeField, value) != true))
				{
					this.AccessCodeField = value;
					this.RaisePropertyChanged("AccessCode");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public int CountDate
		{
			get
			{
				return this.CountDateField;
			}
			set
			{
				if ((this.CountDateField.Equals(value) != true))
				{
					this.CountDateField = value;
					this.RaisePropertyChanged("CountDate");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public int CountInit
		{
			get
			{
				return this.CountInitField;
			}
			set
			{
				if ((this.CountInitField.Equals(value) != true))
				{
					this.CountInitField = value;
					this.RaisePropertyChanged("CountInit");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public int CountSign
		{
			get
			{
				return this.CountSignField;
			}
			set
			{
				if ((this.CountSignField.Equals(value) != true))
				{
					this.CountSignField = value;
					this.RaisePropertyChanged("CountSign");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string Email
		{
			get
			{
				return this.EmailField;
			}
			set
			{
				if ((object.ReferenceEquals(this.EmailField, value) != true))
				{
					this.EmailField = value;
					this.RaisePropertyChanged("Email");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string FirstName
		{
			get
			{
				return this.FirstNameField;
			}
			set
			{
				if ((object.ReferenceEquals(this.FirstNameField, value) != true))
				{
					this.FirstNameField = value;
					this.RaisePropertyChanged("FirstName");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public string LastName
		{
			get
			{
				return this.LastNameField;
			}
			set
			{
				if ((object.ReferenceEquals(this.LastNameField, value) != true))
				{
					this.LastNameField = value;
					this.RaisePropertyChanged("LastName");
				}
			}
		}

		[System.Runtime.Serialization.DataMemberAttribute()]
		public calneZa.eSign.Question[] Questions
		{
			get
			{
				return this.QuestionsField;
			}
			set
			{
				if ((object.ReferenceEquals(this.QuestionsField, value) != true))
				{
					this.QuestionsField = value;
					this.RaisePropertyChanged("Questions");
				}
			}
		}

        [System.Runtime.Serialization.DataMemberAttribute()]
        public int countPrint
        {
            get
            {
                return this.countPrintField;
            }
            set
            {
                if ((this.countPrintField.Equals(value) != true))
                {
                    this.countPrintField = value;
                    this.RaisePropertyChanged("countPrint");
                }
            }
        }

        [System.Runtime.Serialization.DataMemberAttribute()]
		public int SignerOrder
		{
			get
			{
				return this.SignerOrderField;
			}
			set
			{
				if ((this.SignerOrderField.Equals(value) != true))
				{
					this.SignerOrderField = value;
					this.RaisePropertyChanged("SignerOrder");
				}
			}
		}
	}

}
