/*
 * Turns the signature, date, initials and merge-field boxes placed on a PDF canvas into an upload
 * for an e-sign cloud service. Each placement is briefly added to the canvas if absent, converted
 * to an ESignatureField with device-pixel coordinates, and collected into an ESignContainer, which
 * is serialized to JSON inside an UploadContainer. SendDocumentToCloud is the entry point. In
 * default modes it groups fields into ordered signers and uploads on a background task. In
 * template modes it builds per-contact merge parameters and uploads synchronously. Outcomes are
 * reported through static trigger methods on ESignDocumentControl, invoked via the control's
 * Dispatcher.
 */
using Newtonsoft.Json;
using calneZa.Containers;
using calneZa.eSign;
using calneZa.Events;
using calneZa.Extensions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System;

namespace calneZa.Cloud
{
    /// <summary>
    /// One placed field as sent to the service inside JsonData. In Template and TemplatePreview
    /// modes, the name and email hold merge placeholder text instead of a person's details.
    /// </summary>
    public class ESignatureField
    {
        public DraggableType FieldType { get; set; }
        public bool isRequired { get; set; }
        public String Email { get; set; }
        public String FullName { get; set; }
        public String FirstName { get; set; }
        public String LastName { get; set; }
        public String MergeFieldType { get; set; }
        public String ServiceVersion { get; set; }

        private float _top;

        /// <summary>
        /// Absolute offset from the top of the whole document in device pixels, including the
        /// heights of all earlier pages.
        /// </summary>
        public float Top
        {
            get { return _top; }
            set { _top = value; }
        }

        public float Left { get; set; }

        private double _width;

        public double Width
        {
            get { return _width; }
            set { _width = value; }
        }

        /// <summary>
        /// Canvas top of the placement in device-independent units, before page offsets and DPI
        /// scaling are applied.
        /// </summary>
        public double TopRelative { get; set; }

        private double _height;

        public double Height
        {
            get { return _height; }
            set { _height = value; }
        }


        /// <summary>
        /// Page number counting from 1, since page 1 has no earlier pages added to its offset.
        /// </summary>
        public int PageNum { get; set; }
    }


    public static class ESignDocumentControlExtensions
    {
        /// <summary>
        /// Raised once per distinct signer in GetContainer. A handler fills args.Questions with
        /// items whose Item1, Item2 and Item3 become text, answer and date flag. With no handler,
        /// each signer gets an empty question list.
        /// </summary>
        public static event EventHandler<KnowledgeBaseQuestionsEventArgs> RetrieveKnowledgeBaseQuestions;

        private static Tuple<ESignatureField, calneZa.Containers.ESignContact> GetESignatureFieldFromDragContainer(ESignControlMode mode, ESignDocumentControl control, DragContainer container)
          {

              container.Measure(new Size(double.PositiveInfinity, double.PositiveInfinity));

              // Absolute top in device-independent units: the canvas top, plus the heights of all
              // earlier pages, plus one unit per page number. For example, on page 3 with earlier
              // pages 800 and 800 high and a canvas top of 50, this is 50 + 1600 + 3 = 1653.
              double top = Canvas.GetTop(container)
                  + control.PageData.PageSize.Take(container.PageNum - 1).Sum(x => x.HeightThis)
                  + container.PageNum;

              // Converts device-independent units to device pixels: identity at 96 DPI, a scale of
              // 1.5 at 144 DPI. FromVisual returns null for a visual outside a presentation
              // source, so callers first add any off-canvas placement to cnvMain.
              var matrix = PresentationSource.FromVisual(container).CompositionTarget.TransformToDevice;


              var pointTransformed = matrix.Transform(new Point(Canvas.GetLeft(container), top));


              // ActualWidth and ActualHeight stay 0 until the container has been laid out, so the
              // explicit Width and Height are used in that case.
              double containerWidth = container.ActualWidth == 0 ? container.Width : container.ActualWidth;
              double containerHeight = container.ActualHeight == 0 ? container.Height : container.ActualHeight;

              // Transforming a Vector applies the scale but not any translation, so the size is
              // scaled like the position without being shifted.
              var sizeTransformed = (Size)matrix.Transform(new Vector(containerWidth, containerHeight));


            // In template modes, the email and name become merge placeholders, chosen employee
            // first, then secondary, then primary, and first and last names stay empty. Otherwise
            // they come from the container's contact, with first and last names trimmed.
            // MergeFieldType is set only for merge-field boxes, from the Description of the
            // selected merge value.
            ESignatureField eSignatureField = new ESignatureField
            {
                Left = (float)pointTransformed.X,
                Top = (float)pointTransformed.Y,
                TopRelative = Canvas.GetTop(container),
                PageNum = container.PageNum,
                isRequired = true,
                FieldType = container.Type,
                Width = sizeTransformed.Width,
                Height = sizeTransformed.Height,
                Email = mode == ESignControlMode.Template || mode == ESignControlMode.TemplatePreview ? container.IsEmployee ? "Merge Staff Email" :
                        container.IsSecondary ? "Merge Second Email" : "Merge Email" : container.ContactEmail,
                FullName = mode == ESignControlMode.Template || mode == ESignControlMode.TemplatePreview ? container.IsEmployee ? "Merge Staff Full Name" :
                        container.IsSecondary ? "Merge Second Full Name" : "Merge Full Name" : container.ContactName,
                FirstName = mode == ESignControlMode.Template || mode == ESignControlMode.TemplatePreview ? "" : container.FirstName.Trim(),
                LastName = mode == ESignControlMode.Template || mode == ESignControlMode.TemplatePreview ? "" : container.LastName.Trim(),
                MergeFieldType = container.Type == DraggableType.Field ? (container.SelectedItem as ESignMergeField).value.GetDescriptionAttribute() : "",
                ServiceVersion = container.ServiceVersion
            };


            // Template modes pair the field with null because no real contact exists. GetContainer
            // reads Item2, and it is reached only from default modes.
            return new Tuple<ESignatureField, calneZa.Containers.ESignContact>(eSignatureField, mode == ESignControlMode.Template || mode == ESignControlMode.TemplatePreview ? null : container.EncapsulatedContact);
        }

        /// <summary>
        /// Keeps the base name and extension but inserts a fresh GUID, so report.pdf becomes
        /// report-&lt;guid&gt;.pdf and repeated uploads get distinct names.
        /// </summary>
        private static string GetActualFileName(string fileName)
        {
            return String.Format("{0}-{1}{2}", Path.GetFileNameWithoutExtension(fileName),
                Guid.NewGuid().ToString(), Path.GetExtension(fileName));
        }

        /// <summary>
        /// Builds a document ID from the 32 uppercase hex digits of a GUID followed by the elapsed
        /// tick count in hex.
        /// </summary>
        private static string GenerateAccessString()
        {
            var epoch = new DateTime(2010, 1, 1);

            var sinceEpoch = (DateTime.Now - epoch).Ticks;

            var word = Guid.NewGuid().ToString().ToUpper().Replace("-", "") + sinceEpoch.ToString("X");

            var result = "";
            for (int i = 0; i < word.Length; i++)
            {
                // A hyphen goes before indexes 7, 14, 21, 28 and 35. This makes five groups of
                // seven characters, followed by the remaining characters in one ungrouped run.
                if (i % 7 == 0 && i != 0 && i < 36)
                {
                    result += "-";
                }
                result += word[i];
            }

            return result;
        }

        /// <summary>
        /// Builds the container for a request with named signers, passing referenceID to the
        /// container. Unlike GetContainerTemplate, this includes placements marked Deleted.
        /// </summary>
        public static ESignContainer GetContainer(this ESignDocumentControl control, int referenceID)
        {
            var container = new ESignContainer(referenceID);

            var fields = new List<Tuple<ESignatureField, calneZa.Containers.ESignContact>>();

            for (int i = 0; i < control.Placements.Count; i++)
            {
                var placement = control.Placements[i];
                
                DragContainer placementOff = null;
                // Placements not on the canvas are added for the measurement and removed right
                // after, which leaves the canvas children as they were.
                if (!control.cnvMain.Children.Contains(placement))
                {
                    control.LoadPlaceHolder(placement);
                    control.cnvMain.Children.Add(placement);

                    placementOff = placement;
                }

                var field = GetESignatureFieldFromDragContainer(control.Mode, control, placement);

                // fields keeps each field paired with its contact so the grouping below can reach
                // contact IDs. Items receives only the field.
                fields.Add(field);
                container.Items.Add(field.Item1);
                if (placementOff != null)
                    control.cnvMain.Children.Remove(placement);
                
              }

            int count = 1;

            // Creates one signer per distinct FullName and Email pair, numbered from 1 in the
            // order each pair first appears. GroupBy keeps first-occurrence order, and ToArray
            // runs the Select once, in sequence.
            var contacts = container.Items.GroupBy(x => new { x.FullName, x.Email } ).Distinct().Select(x =>
            {
                // The matching field is found by its FullName and by the email on its paired
                // contact. That field's trimmed first and last names become the signer's.
                var field = fields.FirstOrDefault(f => f.Item1.FullName == x.Key.FullName && f.Item2.email == x.Key.Email);

                string firstName = field.Item1.FirstName;
                string lastName = field.Item1.LastName;

                var questions = new List<Question>();
                if (RetrieveKnowledgeBaseQuestions != null)
                {
                    // Questions are requested per signer, using the paired contact's two IDs.
                    var args = new KnowledgeBaseQuestionsEventArgs(field.Item2.contactID, field.Item2.altContactID);
                    RetrieveKnowledgeBaseQuestions(control, args);

                    args.Questions.ForEach(qtn =>
                    {
                        questions.Add(new Question
                        {
                            Text = qtn.Item1,
                            Answer = qtn.Item2,
                            IsDate = qtn.Item3
                        });
                    });
                }
                return new calneZa.eSign.ESignContact
                {
                    FirstName = firstName,
                    LastName = lastName,
                    Email = x.Key.Email,
                    SignerOrder = count++,
                    Questions = questions.ToArray()
                };
            }).ToArray();

            foreach (var contact in contacts)
            {
                // A field counts toward a signer only if its FullName equals the first name, a
                // space and the last name, and its Email matches the signer's.
                var tmpFields = container.Items.Where(x => x.FullName == contact.FirstName + " " + contact.LastName && x.Email == contact.Email);

                // Only signature, initials, date and print-name boxes are counted. Notes, merge
                // fields and sources are not.
                contact.CountSign = tmpFields.Count(x => x.FieldType == DraggableType.Signature);
                contact.CountInit = tmpFields.Count(x => x.FieldType == DraggableType.Initials);
                contact.CountDate = tmpFields.Count(x => x.FieldType == DraggableType.Date);
                contact.countPrint = tmpFields.Count(x => x.FieldType == DraggableType.PrintName);
            }

            container.Contacts = contacts;

            return container;
        }

        /// <summary>
        /// Builds the container for a form request. Fields take merge placeholders in template
        /// modes, no contacts are assigned, and placements marked Deleted are skipped but still
        /// added to and removed from the canvas.
        /// </summary>
        public static ESignContainer GetContainerTemplate(this ESignDocumentControl control)
        {
            var container = new ESignContainer(0);

                for (int i = 0; i < control.Placements.Count(); i++)
                {
                    var placement = control.Placements[i];
                    DragContainer placementOff = null;
                    if (!control.cnvMain.Children.Contains(placement))
                    {
                        control.LoadPlaceHolder(placement);
                        control.cnvMain.Children.Add(placement);

                        placementOff = placement;
                    }

                    if (!placement.Deleted)
                    container.Items.Add((GetESignatureFieldFromDragContainer(control.Mode, control, placement)).Item1);

                if (placementOff != null)
                    control.cnvMain.Children.Remove(placement);
                }
            

            return container;
        }

        /// <summary>
        /// TotalPDFPages becomes PageCount. prodCode must parse as an int in CreateUploadContainer,
        /// or an exception is thrown before any upload starts.
        /// </summary>
        public static void SendDocumentToCloud(this ESignDocumentControl control, 
            string companyName, string companyEmail, string employeeFirstName, string employeeLastName, 
            string prodCode, string groupName, int referenceID, bool requirePIN, bool failAfter3Attempts, int TotalPDFPages, string ServiceVersion)
        {
            control.StartProgressControl();

            string currentFile = control.CurrentFile;
            string fileName = Path.GetFileName(currentFile);

            // Default modes store the file under its own name, and other modes under ReadableName,
            // each with a GUID inserted.
            string fileNameActual = GetActualFileName((control.Mode == ESignControlMode.Default || control.Mode == ESignControlMode.DefaultPreview) ? fileName : control.ReadableName);
            string accessString = GenerateAccessString();
            int pages = TotalPDFPages;
            var client = CloudUtility.GetESignServiceClient();
            if (control.Mode == ESignControlMode.Default || control.Mode == ESignControlMode.DefaultPreview)
            {
                control.SendSingleSignatureRequest(companyName, companyEmail, employeeFirstName, employeeLastName,
                    prodCode, currentFile, fileName, fileNameActual, accessString, pages, client, referenceID, requirePIN, failAfter3Attempts, ServiceVersion);
            }
            else
            {
                // Form requests pass ReadableName as the displayed file name and use no reference
                // ID.
                control.SendFormRequestNew(companyName, companyEmail, employeeFirstName, employeeLastName,
                    prodCode, currentFile, control.ReadableName, fileNameActual, accessString, pages, client, requirePIN, failAfter3Attempts, ServiceVersion);
            }
        }

        private static void SendSingleSignatureRequest(this ESignDocumentControl control,
            string companyName, string companyEmail, string employeeFirstName, string employeeLastName, 
            string prodCode, string currentFile, string fileName, string fileNameActual, string accessString, int pages, EsignServiceClient client, int referenceID, bool requirePIN, bool failAfter3Attempts, string ServiceVersion)
        {
            // Containers are built on the calling thread because they read and modify canvas
            // elements. Only the file read and the upload run on the task.
            ESignContainer eSignContainer = GetContainer(control, referenceID);

            UploadContainer upload = CreateUploadContainer(companyName, companyEmail, employeeFirstName,
                employeeLastName, prodCode, pages, fileName, fileNameActual, accessString, false, referenceID, eSignContainer, control.Mode, requirePIN, failAfter3Attempts, ServiceVersion);

            // An exception from the upload or from reading the file is caught. Both outcomes are
            // marshalled back with Dispatcher.BeginInvoke, so handlers run on the control's
            // thread.
            Task.Factory.StartNew(() =>
            {
                try
                {
                    client.Upload(File.ReadAllBytes(currentFile), upload);

                    // The sent event receives the number of signers in the upload.
                    control.Dispatcher.BeginInvoke(new Action(() => { ESignDocumentControl.DocumentSentToCloudEventTrigger(control, currentFile, upload.Signers.Count()); }));

                }
                catch (Exception ex)
                {
                    control.Dispatcher.BeginInvoke(new Action(() => { ESignDocumentControl.DocumentFailedToSendToCloudEventTrigger(control, ex); }));
                }
            });
        }

        private static void SendFormRequestNew(this ESignDocumentControl control,
            string companyName, string companyEmail, string employeeFirstName, string employeeLastName, 
            string prodCode, string currentFile, string fileName, string fileNameActual, string accessString, int pages, EsignServiceClient client, bool requirePIN, bool failAfter3Attempts, string ServiceVersion)
        {
            var pdfFormContainer = new PdfFormContainer2();
            // Unlike the single-signature path, everything here, including the upload, runs
            // synchronously on the calling thread.
            ESignContainer eSignContainer = GetContainerTemplate(control);

            pdfFormContainer.container = CreateUploadContainer(companyName, companyEmail, employeeFirstName,
                employeeLastName, prodCode, pages, fileName, fileNameActual, accessString, true, 0, eSignContainer, control.Mode, requirePIN, failAfter3Attempts, ServiceVersion);

            // Order matters: AddRequiredContactParamsNewer creates pdfFormContainer.Contacts,
            // which SetMergeFieldParamsNewer then indexes by position.
            AddRequiredContactParamsNewer(control, pdfFormContainer);
            SetMergeFieldParamsNewer(control, pdfFormContainer);

            pdfFormContainer.groupName = "";

            

            try
            {
                client.UploadFormRequest2(File.ReadAllBytes(currentFile), pdfFormContainer);
                // A form request always reports a count of 1, however many contacts it holds.
                control.Dispatcher.BeginInvoke(new Action(() => { ESignDocumentControl.DocumentSentToCloudEventTrigger(control, currentFile, 1); }));


            }
            catch (Exception ex)
            {
                control.Dispatcher.BeginInvoke(new Action(() => { ESignDocumentControl.DocumentFailedToSendToCloudEventTrigger(control, ex); }));
            }
        }

        /// <summary>
        /// Same flow as SendFormRequestNew, but with PIN and lockout both passed as false.
        /// </summary>
        private static void SendFormRequest(this ESignDocumentControl control,
            string companyName, string companyEmail, string employeeFirstName, string employeeLastName, 
            string prodCode, string currentFile, string fileName, string fileNameActual, string accessString, int pages, EsignServiceClient client, string ServiceVersion)
        {
            var pdfFormContainer = new PdfFormContainer2();
            ESignContainer eSignContainer = GetContainerTemplate(control);

            pdfFormContainer.container = CreateUploadContainer(companyName, companyEmail, employeeFirstName,
                employeeLastName, prodCode, pages, fileName, fileNameActual, accessString, true, 0, eSignContainer, control.Mode, false, false, ServiceVersion);

            AddRequiredContactParamsNewer(control, pdfFormContainer);
            SetMergeFieldParamsNewer(control, pdfFormContainer);

            pdfFormContainer.groupName = "";

            try
            {
                client.UploadFormRequest2(File.ReadAllBytes(currentFile), pdfFormContainer);
                control.Dispatcher.BeginInvoke(new System.Action(() => { ESignDocumentControl.DocumentSentToCloudEventTrigger(control, currentFile, 1); }));
            }
            catch (Exception ex)
            {
                control.Dispatcher.BeginInvoke(new System.Action(() => { ESignDocumentControl.DocumentFailedToSendToCloudEventTrigger(control, ex); }));
            }
        }

        private static void SetMergeFieldParamsNew(this ESignDocumentControl control, 
            PdfFormContainer2 pdfFormContainer, List<FormContact> contacts)
        {

        }

        /// <summary>
        /// Adds one parameter per distinct merge value to each contact, keyed by the value's
        /// Description and filled by GetMergeField for that contact's index. Only merge boxes
        /// currently in cnvMain are considered, and the first box in each group stands for the
        /// whole group.
        /// </summary>
        private static void SetMergeFieldParamsNewer(this ESignDocumentControl control,
            PdfFormContainer2 pdfFormContainer)
        {
            control.cnvMain.Children
                    .OfType<DragContainer>()
                    .Where(x => x.Type == DraggableType.Field)
                    .GroupBy(x => (x.SelectedItem as ESignMergeField).value)
                    .ToList()
                    .ForEach(x =>
                    {
                        var placement = x.FirstOrDefault();

                        if (placement != null)
                        {
                            for (int i = 0; i < control.Contacts; i++) {

                                // Keys already present are kept, so required parameters set
                                // earlier win over a merge field with the same description.
                                // Dictionary.Add would throw on the duplicate key.
                                if (!pdfFormContainer.Contacts[i].Parameters.ContainsKey((placement.SelectedItem as ESignMergeField).value.GetDescriptionAttribute()))
                                {
                                    pdfFormContainer.Contacts[i].Parameters
                                    .Add((placement.SelectedItem as ESignMergeField).value.GetDescriptionAttribute(),
                                         ESignDocumentControl.GetMergeField(control, (placement.SelectedItem as ESignMergeField).value, i));
                                }
                            }
                        }
                    });
        }

        private static void AddRequiredContactParams(this ESignDocumentControl control, PdfFormContainer2 pdfFormContainer)
        {

        }

        private static void AddRequiredContactParamsNew(this ESignDocumentControl control, List<FormContact> contacts)
        {

        }

        /// <summary>
        /// Creates one FormContact for each index from 0 to control.Contacts minus 1, fills it from
        /// that index's merge data, and replaces pdfFormContainer.Contacts with the result.
        /// </summary>
        private static void AddRequiredContactParamsNewer(this ESignDocumentControl control,
            PdfFormContainer2 pdfFormContainer)
        {
            //get the contacts from the merge field info

            List<FormContact> fromContacts = new List<FormContact>();
            for (int i = 0; i < control.Contacts; i++)
            {
                FormContact FormContact = new FormContact();

                //primary contact fill out
                if (FormContact.Parameters == null)
                    FormContact.Parameters = new Dictionary<string, string>();

                string first = ESignDocumentControl.GetMergeField(control, MergeFieldType.FirstName, i);
                string last = ESignDocumentControl.GetMergeField(control, MergeFieldType.LastName, i);
                // The names are joined with a space even when empty, so a contact with no names
                // gets a single space.
                string fullname = string.Format("{0} {1}", first, last);
                string email = ESignDocumentControl.GetMergeField(control, MergeFieldType.EmailAddress, i);
                string reference = ESignDocumentControl.GetMergeField(control, MergeFieldType.ReferenceID, i);
                
                // Email, Full Name and ReferenceID are set first. Merge parameters with the same
                // keys are skipped later.
                FormContact.Parameters.Add("Email", email);
                FormContact.Parameters.Add("Full Name", fullname);
                FormContact.Parameters.Add("ReferenceID", reference);

                FormContact.Email = email;
                FormContact.FirstName = first;
                FormContact.LastName = last;

                //secondary contact fill out

                if (control.HasSecondaryFields && bool.Parse(ESignDocumentControl.GetMergeField(control, MergeFieldType.SpouseTest, i)))
                {
                    // A second contact is attached only when the control has secondary fields and
                    // this index's SpouseTest merge value parses as true. bool.Parse throws
                    // FormatException for any text other than true or false.
                    FormContact.SecondContact = new FormContact();

                    // The secondary contact reuses the primary contact's reference ID.
                    control.AddRequiredSecondaryContactParams(FormContact.SecondContact, i,reference);
                }
                fromContacts.Add(FormContact);
            }

            pdfFormContainer.Contacts = fromContacts.ToArray();
        }

        private static void AddRequiredSecondaryContactParams(this ESignDocumentControl control, FormContact secondary, int contactNumber, string referenceID)
        {
            string first = ESignDocumentControl.GetMergeField(control, MergeFieldType.SecondaryFirstName, contactNumber);
            string last = ESignDocumentControl.GetMergeField(control, MergeFieldType.SecondaryLastName, contactNumber);
            string fullname = string.Format("{0} {1}", first, last);

            // fullname always contains the joining space, so this is true only when both parts are
            // empty or whitespace. For example, "" and "" give " ", and the company name is used
            // instead.
            if (string.IsNullOrWhiteSpace(fullname))
                fullname = ESignDocumentControl.GetMergeField(control, MergeFieldType.CompanyName, contactNumber);

            if (secondary.Parameters == null)
                secondary.Parameters = new Dictionary<string, string>();
                    

            string email = ESignDocumentControl.GetMergeField(control, MergeFieldType.SecondaryEmail, contactNumber);
            secondary.Email = email;
            secondary.FirstName = first;
            secondary.LastName = last;

            // The company-name fallback affects only the Full Name parameter. FirstName and
            // LastName keep the values read above.
            secondary.Parameters.Add("Email", email);
            secondary.Parameters.Add("Full Name", fullname);
            secondary.Parameters.Add("ReferenceID", referenceID);
        }

        /// <summary>
        /// Packs sender details and the field container into one upload, with the whole
        /// ESignContainer serialized by Json.NET into JsonData.
        /// </summary>
        private static UploadContainer CreateUploadContainer(string companyName, string companyEmail,
            string employeeFirstName, string employeeLastName, string prodCode, int pages, string fileName, string fileNameActual,
            string accessString, bool isFormRequest, int referenceID, ESignContainer container,  ESignControlMode mode, bool requirePIN, bool failAfter3Attempts, string serviceversion)
        {
            // int.Parse throws on non-numeric or null prodCode. FilePath is the GUID-suffixed name
            // in lower case, while FileName keeps its case. Template modes send no signers, so
            // container.Contacts is read only in default modes, where GetContainer assigns it.
            return new UploadContainer
            {
                DocID = accessString,
                SenderCompany = companyName,
                SenderEmail = companyEmail,
                SenderFirstName = employeeFirstName,
                SenderLastName = employeeLastName,
                LemonstandID = int.Parse(prodCode),
                FilePath = fileNameActual.ToLower(),
                FileName = fileName,
                isLive = true,
                JsonData = JsonConvert.SerializeObject(container),
                Signers = mode == ESignControlMode.Template || mode == ESignControlMode.TemplatePreview ? new calneZa.eSign.ESignContact[0] : container.Contacts.ToArray(),
                PageCount = pages,
                IsFormRequest = isFormRequest,
                ReferenceID = referenceID,
                RequiresPin = requirePIN,
                LockOutAfter3 = failAfter3Attempts,
                ServiceVersion = serviceversion
            };
        }
    }
}

namespace calneZa.Cloud.Extensions
{
    /// <summary>
    /// Maps an absolute vertical offset in the stacked-page layout to a page number and to an
    /// offset within that page.
    /// </summary>
    public static class DoubleExtensions
    {
        /// <summary>
        /// Returns the first page, counting from 1, whose cumulative bottom reaches `top`. Past the
        /// last page's end, this returns the last page.
        /// </summary>
        public static int PDFPageNumber(this double top, PDFPageData pageData)
        {
            // temp only copies top. Each check increments pageNum and compares top with the bottom
            // of the first pageNum pages. For heights 800, 800, 800 and top 1000: 1000 > 800
            // continues, then 1000 > 1600 fails, so the result is 2. A top of exactly 800 gives 1,
            // a top of 5000 stops at 3 through the count check, and an empty page list gives 0.
            double temp;
            int pageNum = 0;
            do
            {
                temp = top;
            } while (pageNum < pageData.PageSize.Count() && temp > pageData.PageSize.Take(++pageNum).Sum(x => x.HeightThis));


            return pageNum;
        }

        public static double PDFGetTopRelative(this double top, PDFPageData pageData)
        {
           // Subtracts the HeightStart of the page that PDFPageNumber finds. For example, if page
           // 2 starts at 800, a top of 1000 gives 200. With no pages the page number is 0, and
           // ElementAt(-1) throws ArgumentOutOfRangeException.
           return top - pageData.PageSize.ElementAt(top.PDFPageNumber(pageData) - 1).HeightStart;
        }
    }
}
