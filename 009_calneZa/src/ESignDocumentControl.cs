using Apitron.PDF.Rasterizer;
using Apitron.PDF.Rasterizer.Configuration;
using Apitron.PDF.Rasterizer.ErrorHandling;
using Newtonsoft.Json;
using OptProgressControl;
using calneZa.Containers;
using calneZa.Extensions;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net.Cache;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Forms.Integration;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using Point = System.Windows.Point;
using Size = System.Windows.Size;
using Image = System.Windows.Controls.Image;
using Brushes = System.Windows.Media.Brushes;
using Pen = System.Drawing.Pen;
using Color = System.Drawing.Color;
using Page = Apitron.PDF.Rasterizer.Page;

namespace calneZa
{
    /// <summary>
    /// Interaction logic for ESignDocumentControl.xaml
    /// </summary>
    public partial class ESignDocumentControl : UserControl
    {
        private readonly object syncLock = new object();
        private MatrixCircularProgressControl loaderControl = new MatrixCircularProgressControl()
        {
            Interval = 60,
            TickColor = System.Drawing.Color.Gray,
            Rotation = MatrixCircularProgressControl.Direction.Forward,
            StartAngle = 270,
            BackColor = System.Drawing.Color.Transparent
        };

        private int pdfPages;
        private int currentpage;

        private PDFPageData pageData = new PDFPageData();
        private PDFPageData ThumbnailPageData = new PDFPageData();

        private ESignControlMode controlMode = ESignControlMode.DefaultPreview;
        private List<ESignContact> availableContacts = new List<ESignContact>();

        private delegate void UpdateProgressBarDelegate(DependencyProperty dp, Object value);

        public List<DragContainer> Placements = new List<DragContainer>();

        private Point placeHolderCoords = new Point();

        /// <summary>
        /// Version of the service to use
        /// </summary>
        private string ServiceVersion = "2";

        private bool IsLoading = false;
        private bool UserCancelled = false;
        private int SelectedThumbPage = 0;
        private int PreviousSelectedThumbPage = 0;

        /// <summary>
        /// The Has... properties count all placements, including ones marked deleted.
        /// </summary>
        public bool HasSecondaryFields => Placements.OfType<DragContainer>().Count(x => x.IsSecondary) > 0;

        public bool HasStaffFields => Placements.OfType<DragContainer>().Count(x => x.IsEmployee) > 0;

        public bool HasSignatureFields => Placements.Where(x => x.Type == DraggableType.Signature).Count() > 0;

        public bool HasInitialsFields => Placements.Where(x => x.Type == DraggableType.Initials).Count() > 0;

        /// <summary>
        /// Contains a readable version of the filename
        /// </summary>
        public string ReadableName { get; set; }

        /// <summary>
        /// The total number of pages in the PDF
        /// </summary>
        public int PDFPages
        {
            get { return pdfPages; }
            private set { pdfPages = value; }
        }

        /// <summary>
        /// The current page number (zero-based) in the preview window
        /// </summary>
        public int CurrentPage
        {
            get { return currentpage; }
            private set { currentpage = value; }
        }

        /// <summary>
        /// Contains the dimension data of all the pages in the loaded PDF document
        /// </summary>
        public PDFPageData PageData { get { return pageData; } private set { pageData = value; } }

        private string FileType
        {
            get { return "png"; }
        }
        private ImageFormat FileFormat
        {
            get { return ImageFormat.Png; }
        }

        /// <summary>
        /// A list of contacts that can be associated to drag items
        /// </summary>
        public List<ESignContact> AvailableContacts
        {
            get { return availableContacts; }
            set { availableContacts = value; }
        }

        /// <summary>
        /// The current file path of the preview
        /// </summary>
        public string CurrentFile { get; private set; } = null;

        /// <summary>
        /// The total number of pages whose dimensions have been recorded
        /// </summary>
        public Int32 Pages { get { return this.PageData.PageSize.Count; } }

        public ESignControlMode Mode
        {
            get { return controlMode; }
            set
            {
                // Setting the same mode again does nothing, so ModeChanged fires only on a real
                // change.
                if (controlMode != value)
                {
                    controlMode = value;
                    this.ControlModeChanged();
                }
            }
        }

        private Func<MergeFieldType, int, string> MergeFieldProcessor { get; set; }

        public int Contacts { get; private set; }

        /// <summary>
        /// The event triggered anytime the mode is changed on the control
        /// </summary>
        public event EventHandler<Events.ModeChangedEventArgs> ModeChanged;

        /// <summary>
        /// Event that occurs after a PDF is loaded.
        /// </summary>
        public event EventHandler<Events.PdfLoadedEventArgs> PdfLoaded;

        /// <summary>
        /// Event fired after a new field has been created on the canvas
        /// </summary>
        public event EventHandler<Events.FieldCreatedEventArgs> FieldCreated;

        /// <summary>
        /// Event fired after a field has been moved on the canvas
        /// </summary>
        public event EventHandler<Events.FieldMovedEventArgs> FieldMoved;

        /// <summary>
        /// Event fired after a field has been resized on the canvas
        /// </summary>
        public event EventHandler<Events.FieldResizedEventArgs> FieldResized;

        /// <summary>
        /// Event fired after a field has been duplicated on the canvas
        /// </summary>
        public event EventHandler<Events.FieldDuplicatedEventArgs> FieldDuplicated;

        /// <summary>
        /// Event fired after a field has been removed from the canvas
        /// </summary>
        public event EventHandler<Events.FieldDeletedEventArgs> FieldDeleted;

        /// <summary>
        /// Event fired after each page of the PDF has been rendered
        /// </summary>
        public event EventHandler<Events.LoadProgressEventArgs> LoadProgress;

        /// <summary>
        /// Event that occurs after a template is loaded.
        /// </summary>
        public event EventHandler<Events.TemplateLoadedEventArgs> TemplateLoaded;

        /// <summary>
        /// Event that occurs after the main view canvas is cleared
        /// </summary>
        public event EventHandler<Events.MainCanvasClearedEventArgs> MainCanvasCleared;

        /// <summary>
        /// Event that occurs after sending a document to the cloud.
        /// </summary>
        public event EventHandler<Events.DocumentSentToCloudEventArgs> DocumentSentToCloud;

        /// <summary>
        /// Event that occurs when sending a document to the cloud fails.
        /// </summary>
        public event EventHandler<Events.DocumentFailedToSendToCloudEventArgs> DocumentFailedToSendToCloud;

        /// <summary>
        /// Event fired when loading a PDF fails
        /// </summary>
        public event EventHandler<Events.LoadFailedEventArgs> LoadFailed;

        public ESignDocumentControl()
        {
            //Initialize the license of the control
            Apitron.Licensing.License.SetLicense("YOUR_APITRON_LICENSE_KEY");

            // InitializeComponent must run first because InitializeLoader and
            // InitializeComponentValues use named XAML elements.
            this.InitializeComponent();
            this.InitializeLoader();
            this.InitializeComponentValues();
            // Builds the context menu for the starting mode and raises ModeChanged once.
            this.ControlModeChanged();
        }

        public void UseTemplate(string template, Func<MergeFieldType, int, string> mergeFieldProcessor, int contacts)
        {
            // Templates store positions in device pixels, so they are mapped back to layout units
            // here; GenerateTemplate does the reverse with TransformToDevice. At 144 DPI the
            // factor is 1.5, so a stored Left of 150 becomes 100. The control must already be in a
            // visual tree, or source is null.
            PresentationSource source = PresentationSource.FromVisual(this);
            System.Windows.Media.Matrix transformToDevice = source.CompositionTarget.TransformFromDevice;

            this.MergeFieldProcessor = mergeFieldProcessor;
            this.Contacts = contacts;

            this.Dispatcher.InvokeIfNecessary(() =>
            {
                // Templates are loaded in TemplatePreview mode
                this.Mode = ESignControlMode.TemplatePreview;

                // Reset main render area
                this.ClearMainCanvas();
                this.Placements.Clear();

                this.ThumbnailScrView.ScrollToTop();

                // Create Containers & Placeholders for each template field
                JsonConvert.DeserializeObject<List<ESignTemplateField>>(template).ForEach(x =>
                {
                    // Convert dims back from control dims to working dims
                    System.Windows.Point point = transformToDevice.Transform(new Point(x.Left, x.Top));
                    Size size = (Size)transformToDevice.Transform(new System.Windows.Vector(x.Width, x.Height));

                    placeHolderCoords = x.ItemPlaceHolderCorrds;

                    // Create layout box
                    DragContainer container = this.CreatePlaceholder(x.Type, x.IsSecondary, x.IsEmployee, point.X, point.Y, size.Width, size.Height, x.PageNum);
                    if (x.Type == DraggableType.Field)
                    {
                        container.SelectedItem = x.MergeFieldType;
                    }
                    container.AdjustCanvasOrientation();
                });
            });

            TemplateLoadedEventTrigger(template);
        }
        #region EVENTS
        private void TemplateLoadedEventTrigger(string template)
        {
            if (this.TemplateLoaded != null)
            {
                this.Dispatcher.InvokeIfNecessary(() => this.TemplateLoaded.Invoke(this, new Events.TemplateLoadedEventArgs(template)));
            }
        }
        #endregion
        /// <summary>
        /// Removes all placeholders from the main canvas, but keeps the current document loaded
        /// </summary>
        public void ClearMainCanvas()
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                // Containers are removed and disposed, but the Placements list itself is left
                // unchanged here.
                this.cnvMain.Children.OfType<DragContainer>().ToList().ForEach(x =>
                {
                    this.cnvMain.Children.Remove(x);
                    x.Dispose();
                });
            });
            MainCanvasClearedEventTrigger();
        }

        #region EVENTS
        private void MainCanvasClearedEventTrigger()
        {
            if (this.MainCanvasCleared != null)
            {
                this.Dispatcher.InvokeIfNecessary(() => this.MainCanvasCleared.Invoke(this, new Events.MainCanvasClearedEventArgs()));
            }
        }
        #endregion

        /// <summary>
        /// Creates an MergeField template string from the current document
        /// </summary>
        /// <returns></returns>
        public String GenerateTemplate()
        {
            PresentationSource source = PresentationSource.FromVisual(this);
            System.Windows.Media.Matrix transformToDevice = source.CompositionTarget.TransformToDevice;

            //Return the containers of this list that are not deleted and have a type set
            //Our serializer will convert it to json for us.
            return JsonConvert.SerializeObject(this.Placements.Where(x => !x.Deleted && x.Type != default(DraggableType))
                .Select(x =>
                {
                    // Convert dims from control dims to working dims
                    Point point = transformToDevice.Transform(new Point(Canvas.GetLeft(x), Canvas.GetTop(x)));
                    Size size = (Size)transformToDevice.Transform(new System.Windows.Vector(x.ActualWidth, x.ActualHeight));

                    return new ESignTemplateField()
                    {
                        Type = x.Type,
                        MergeFieldType = x.Type == DraggableType.Field ? (x.SelectedItem as ESignMergeField).value : default(MergeFieldType),
                        IsSecondary = x.IsSecondary,
                        IsEmployee = x.IsEmployee,
                        Left = point.X,
                        Top = point.Y,
                        Width = size.Width,
                        Height = size.Height,
                        PageNum = x.PageNum,
                        ItemPlaceHolderCorrds = x.PlaceHolderCoords
                    };
                }).ToList());
        }


        /// <summary>
        /// Method called anytime the ControlMode is changed to trigger appropriate context menu, etc.
        /// </summary>
        private void ControlModeChanged()
        {
            //We have to invoke this method since it can be called from a worker thread, not the main thread.
            //InvokeIfNecessary allows that. 
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                //Reset Notes if there were any
                this.DeleteAllNotes();

                //Reset the context menu
                this.ResetContextMenu();
                //We have special context menu for Template mode.
                if (controlMode == ESignControlMode.Template)
                {
                    // Both preview modes get no context menu at all, which keeps previews
                    // read-only.
                    CreateTemplateContextMenu();
                }
                else if (controlMode != ESignControlMode.DefaultPreview && controlMode != ESignControlMode.TemplatePreview)
                {
                    CreateDefaultContextMenu();
                }
                //Set the modes of any children containers
                ResetChildModes();
                //Trigger the Mode Changed Event
                ModeChangedEventTrigger();
            });
        }

        private void ResetChildModes()
        {
            //Take the DragContainer children where the value Deleted = false
            this.cnvMain.Children.OfType<DragContainer>().Where(x => !x.Deleted).ToList().ForEach(x =>
            {
                //For any of the containers, trigger the change mode event
                x.ChangeMode(this.Mode);
            });
        }

        /// <summary>
        /// This method creates the appropriate right click context menu for newly created field placements.
        /// </summary>
        private void CreateTemplateContextMenu()
        {
            ContextMenu context = new ContextMenu();

            //Create the parent menu item for fields.
            MenuItem fieldMenuItem = new MenuItem() { Name = "mnuMergeField", Header = "New Merge Field" };
            fieldMenuItem.Click += this.mnuMergeField_Click;

            //Create the parent menu item for fields.
            MenuItem parentMenuItem = new MenuItem() { Name = "mnuSignFields", Header = "New Sign Field" };

            //Create the signature menu item
            MenuItem signatureMenu = new MenuItem() { Name = "mnuSignature", Header = "Signature" };
            signatureMenu.Click += this.mnuSign_Click;

            //Create the name placement menu item
            MenuItem nameMenu = new MenuItem() { Name = "mnuPrint", Header = "Print Name" };
            nameMenu.Click += this.mnuPrint_Click;

            //Create the initial placement menu item
            MenuItem initialsMenu = new MenuItem() { Name = "mnuInitials", Header = "Initials" };
            initialsMenu.Click += this.mnuInit_Click;

            //Create the date placement menu item
            MenuItem dateMenu = new MenuItem() { Name = "mnuDate", Header = "Date" };
            dateMenu.Click += this.mnuDate_Click;

            //Create the spouse signature menu item
            MenuItem secsignatureMenu = new MenuItem() { Name = "mnuSecSignature", Header = "Spouse Signature" };
            secsignatureMenu.Click += this.mnuSecSignature_Click;

            //Create the spouse name placement menu item
            MenuItem secnameMenu = new MenuItem() { Name = "mnuSecPrint", Header = "Spouse Print Name" };
            secnameMenu.Click += this.mnuSecPrint_Click;

            //Create the spouse initial placement menu item
            MenuItem secinitialsMenu = new MenuItem() { Name = "mnuSecInitials", Header = "Spouse Initials" };
            secinitialsMenu.Click += this.mnuSecInit_Click;

            //Create the spouse date placement menu item
            MenuItem secdateMenu = new MenuItem() { Name = "mnuSecDate", Header = "Spouse Date" };
            secdateMenu.Click += this.mnuSecDate_Click;

            //Create the agent signature menu item
            MenuItem empsignatureMenu = new MenuItem() { Name = "mnuEmpSignature", Header = "My Signature" };
            empsignatureMenu.Click += this.mnuEmpSignature_Click;

            //Create the agent name placement menu item
            MenuItem empnameMenu = new MenuItem() { Name = "mnuEmpPrint", Header = "My Print" };
            empnameMenu.Click += this.mnuEmpPrint_Click;

            //Create the agent initial placement menu item
            MenuItem empinitialsMenu = new MenuItem() { Name = "mnuEmpInitials", Header = "My Initials" };
            empinitialsMenu.Click += this.mnuEmpInitials_Click;

            //Create the agent date placement menu item
            MenuItem empdateMenu = new MenuItem() { Name = "mnuEmpDate", Header = "My Date" };
            empdateMenu.Click += this.mnuEmpDate_Click;

            //Add the sub menu items to the field menu item
            parentMenuItem.Items.Add(signatureMenu);
            parentMenuItem.Items.Add(nameMenu);
            parentMenuItem.Items.Add(initialsMenu);
            parentMenuItem.Items.Add(dateMenu);
            parentMenuItem.Items.Add(secsignatureMenu);
            parentMenuItem.Items.Add(secnameMenu);
            parentMenuItem.Items.Add(secinitialsMenu);
            parentMenuItem.Items.Add(secdateMenu);
            parentMenuItem.Items.Add(empsignatureMenu);
            parentMenuItem.Items.Add(empnameMenu);
            parentMenuItem.Items.Add(empinitialsMenu);
            parentMenuItem.Items.Add(empdateMenu);

            context.Items.Add(fieldMenuItem);
            context.Items.Add(parentMenuItem);

            this.scrView.ContextMenu = context;
        }

        /// <summary>
        /// This method creates the appropriate right click context menu for newly created field placements.
        /// </summary>
        private void CreateDefaultContextMenu()
        {
            ContextMenu context = new ContextMenu();

            //Create the signature menu item
            MenuItem signatureMenu = new MenuItem() { Name = "mnuSignature", Header = "New Signature Field" };
            signatureMenu.Click += this.mnuSign_Click;

            //Create the name placement menu item
            MenuItem nameMenu = new MenuItem() { Name = "mnuPrint", Header = "New Print Name Field" };
            nameMenu.Click += this.mnuPrint_Click;

            //Create the initial placement menu item
            MenuItem initialsMenu = new MenuItem() { Name = "mnuInitials", Header = "New Initials Field" };
            initialsMenu.Click += this.mnuInit_Click;

            //Create the date placement menu item
            MenuItem dateMenu = new MenuItem() { Name = "mnuDate", Header = "New Date Field" };
            dateMenu.Click += this.mnuDate_Click;

            context.Items.Add(signatureMenu);
            context.Items.Add(nameMenu);
            context.Items.Add(initialsMenu);
            context.Items.Add(dateMenu);

            this.scrView.ContextMenu = context;
        }

        #region EVENTS
        /// <summary>
        /// Triggers the ModeChanged event
        /// </summary>
        private void ModeChangedEventTrigger()
        {
            if (this.ModeChanged != null)
            {
                this.Dispatcher.InvokeIfNecessary(() => this.ModeChanged.Invoke(this, new Events.ModeChangedEventArgs() { Mode = this.Mode }));
            }
        }
        #endregion

        #region CONTEXT MENUS
        /// <summary>
        /// Method to reset all context menu items, in preparation for the creation of new context menus.
        /// </summary>
        private void ResetContextMenu()
        {
            if (this.scrView.ContextMenu != null)
            {
                // Handlers are removed before the menu is dropped, so old menu items hold no
                // reference back to this control.
                this.ReleaseContextMenuItems();
                this.scrView.ContextMenu = null;
            }
        }
        /// <summary>
        /// Method removes all Click eventHandlers from a context menu and its sub-menus
        /// </summary>
        private void ReleaseContextMenuItems()
        {
            // Only two levels are walked, the top items and their direct sub-items, which matches
            // the depth of the menus built here.
            foreach (MenuItem menuItem in this.scrView.ContextMenu.Items)
            {
                this.RemoveEventHandlersFromMenuItem(menuItem);
                this.ReleaseSubMenuItems(menuItem);
            }
            this.scrView.ContextMenu.Items.Clear();
        }
        /// <summary>
        /// Release items from a sub-menu
        /// </summary>
        /// <param name="menuItem"></param>
        private void ReleaseSubMenuItems(MenuItem menuItem)
        {
            foreach (MenuItem subItem in menuItem.Items)
            {
                this.RemoveEventHandlersFromMenuItem(subItem);
            }
        }
        /// <summary>
        /// This method uses the unique name of the MenuItem to determine which event to release the handlers from.
        /// This is necessary since eventHandlers are Event Specific, not method specific.
        /// </summary>
        /// <param name="menuItem"></param>
        private void RemoveEventHandlersFromMenuItem(MenuItem menuItem)
        {
            // Names must match those given in CreateTemplateContextMenu and
            // CreateDefaultContextMenu. An unknown name keeps its handler.
            switch (menuItem.Name)
            {
                case "mnuSignature": menuItem.Click -= this.mnuSign_Click; break;
                case "mnuPrint": menuItem.Click -= this.mnuPrint_Click; break;
                case "mnuInitials": menuItem.Click -= this.mnuInit_Click; break;
                case "mnuDate": menuItem.Click -= this.mnuDate_Click; break;
                case "mnuSecSignature": menuItem.Click -= this.mnuSecSignature_Click; break;
                case "mnuSecPrint": menuItem.Click -= this.mnuSecPrint_Click; break;
                case "mnuSecInitials": menuItem.Click -= this.mnuSecInit_Click; break;
                case "mnuSecDate": menuItem.Click -= this.mnuSecDate_Click; break;
                case "mnuEmpSignature": menuItem.Click -= this.mnuEmpSignature_Click; break;
                case "mnuEmpPrint": menuItem.Click -= this.mnuEmpPrint_Click; break;
                case "mnuEmpInitials": menuItem.Click -= this.mnuEmpInitials_Click; break;
                case "mnuEmpDate": menuItem.Click -= this.mnuEmpDate_Click; break;
                case "mnuMergeField": menuItem.Click -= this.mnuMergeField_Click; break;
            }
        }
        #endregion
        /// <summary>
        /// This method initializes the starting values of our component.
        /// </summary>
        private void InitializeComponentValues()
        {
            this.PDFPages = 0;
            this.CurrentPage = 0;
            // SelectedThumbPage is one-based while CurrentPage is zero-based.
            this.SelectedThumbPage = 1;
            this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
            this.PageData.PageSize.Clear();
            this.ThumbnailPageData.PageSize.Clear();
            this.OfTotal.Text = "";
            this.CurrentFile = null;
        }
        /// <summary>
        /// Method that initializes the loader control / add it to the hosting surface
        /// </summary>
        private void InitializeLoader()
        {
            wfhLoad.Child = loaderControl;
        }

        /// <summary>
        /// This method is used to open a PDF file and displays it in the 
        /// preview window in the control. It rasterizes the pages so they
        /// will display the editing tools. You must use this method to
        /// load a PDF into the editor.
        /// </summary>
        /// <param name="filePath">The path of the PDF file to open</param>
        /// <param name="mode">The operation mode to open the document</param>
        public void OpenPDF(string filePath, ESignControlMode mode = ESignControlMode.DefaultPreview)
        {
            //Using a thread instead of a Task allows for garbage collection to clear
            //the memory of the rendering between loads.
            Thread LoadThread = new Thread(() =>
            {
                lock (syncLock)
                {
                    IsLoading = true;
                    UserCancelled = false;

                    this.Mode = mode;

                    this.CurrentFile = filePath;

                    try
                    {
                        // Only this first pass renders all pages and thumbnails. Later calls from
                        // navigation pass false and reuse the temp images already on disk.
                        this.BeginPDFProcessing(filePath, true);
                    }
                    catch (Exception ex)
                    {
                        // This handler is invoked directly on the worker thread, not through the
                        // dispatcher.
                        this.LoadFailed?.Invoke(this, new Events.LoadFailedEventArgs(ex));
                    }

                    IsLoading = false;
                }
            });
            LoadThread.Start();
        }

        private void BeginPDFProcessing(string filePath, bool IsFirst = false)
        {
            using (FileStream stream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                this.StartProgressControl();

                this.ProcessPDF(stream, IsFirst);

                this.StopProgressControl();
            }

            // PdfLoaded fires only for an initial load that was not cancelled. Page navigation
            // does not raise it.
            if (IsFirst && !UserCancelled)
            {
                //Trigger the PDF Loaded event only if this is the first time we are loading this pdf
                this.PdfLoadedEventTrigger();
            }
        }

        private void PdfLoadedEventTrigger()
        {
            if (this.PdfLoaded != null)
            {
                this.Dispatcher.InvokeIfNecessary(() => this.PdfLoaded.Invoke(this, new Events.PdfLoadedEventArgs(this.CurrentFile, this.PageData)));
            }
        }

        public void StopProgressControl()
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                this.cnvMain.Visibility = Visibility.Visible;
                this.scrView.Visibility = Visibility.Visible;

                this.ThumbnailStackPanel.Visibility = Visibility.Visible;
                this.ThumbnailScrView.Visibility = Visibility.Visible;

                RefreshMainCanvas();
            });
            
        }

        public void StartProgressControl()
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                this.cnvMain.Visibility = Visibility.Hidden;
                this.scrView.Visibility = Visibility.Hidden;

                this.ThumbnailStackPanel.Visibility = Visibility.Hidden;
                this.ThumbnailScrView.Visibility = Visibility.Hidden;
            });
        }

        /// <summary>
        /// This method receives a PDF file stream and uses the Rasterizer
        /// component to read the document and turn each page into an image
        /// that can be displayed and interacted with.
        /// </summary>
        /// <param name="fileStream">PDF FileStream object</param>
        private void ProcessPDF(FileStream fileStream, bool IsFirst)
        {
            EngineSettings settings = new EngineSettings
            {
                ResourceSizeLimit = 1024 * 1024 * 2,
                MemoryAllocationMode = MemoryAllocationMode.Economy
            };

            //Use the Rasterizer component to open the document.
            using (Document document = new Document(fileStream, settings))
            {
                // Empty the main canvas of the document!
                this.ResetMainCanvas();

                // Render the pages and show the selected page
                this.ProcessPages(document, IsFirst);

                this.FinalizeView(document);

                // Thumbnails are built once per opened document, after the main pages exist.
                if (IsFirst && !UserCancelled)
                {
                    this.ProcessThumbnailPages(document);
                }
            }
        }

        /// <summary>
        /// Updates the size of the viewers after a document has been loaded in or selection of page has been performed.
        /// </summary>
        /// <param name="document"></param>
        private void FinalizeView(Document document)
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                if (!UserCancelled)
                {
                    //Set the size of the canvas to the actual size of the rasterized image that is loaded.
                    var cachedImage = new BitmapImage(new Uri($@"{System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Main-{this.CurrentPage}.{this.FileType}")}", UriKind.Absolute), new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore));
                    cnvMain.Width = cachedImage.Width;
                    // Doubles the PDF page height to match the 2x scale used in RenderPage.
                    cnvMain.Height = document.Pages[this.CurrentPage].Height * 2;
                    scrView.MaxWidth = cachedImage.Width + 20;
                    scrView.MaxHeight = cachedImage.Height + 20;
                }
            });
        }

        private void ProcessPages(Document document, bool IsFirst)
        {
            this.PDFPages = document.Pages.Count;

            RenderingSettings settings = new RenderingSettings();

            using (var blackPen = new Pen(Color.Black, 3))
            {
                var pageNum = 0;

                // Rendering and navigation reset happen only on a first load. Navigation goes
                // straight to SetChildCanvas for the current page.
                if (IsFirst && !UserCancelled)
                {
                    //Set the current selected page to the first one (0 being the first page).
                    this.CurrentPage = 0;

                    //Set the current Selected thumbnail page to the first page (1 being the first page).
                    this.SelectedThumbPage = 1;

                    //Begin the 2:1 progress bar, initialize to 0
                    var ProgressIndex = 0.0;

                    //Have to invoke UI thread manually for this specific event. Just to again make sure that this doesn't cause a thread exception
                    this.Dispatcher.Invoke(new Action(() =>
                    {
                        //Change the current selected page Progress in the UI
                        this.OfTotal.Text = " / " + this.PDFPages.ToString();
                        this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();

                        //Free resources from possible previous documents processed.
                        this.FreeResources();

                        //Show the loading and progress bar UI Elements
                        LoadingPDFText.Visibility = System.Windows.Visibility.Visible;
                        RenderingImagesProgressBar.Visibility = System.Windows.Visibility.Visible;

                        //Set up the progress bar to match double the number of pages in the PDF file. Since this loop will be consuming the main view, then the thumbnail view progress. The procesing should be twice the number of pages in the PDF.
                        RenderingImagesProgressBar.Maximum = (this.PDFPages * 2) - 1;
                        RenderingImagesProgressBar.Minimum = 0;

                        //Set the current progress of the progress bar to 0, re-initializing to 0 (previous document loaded were at 100 percent in subsequent calls
                        RenderingImagesProgressBar.Value = 0;

                        //Create a pseudo-delegate (it has a delegate signature) to updated th progress bar at runtime
                        UpdateProgressBarDelegate updatePbDelegate = new UpdateProgressBarDelegate(RenderingImagesProgressBar.SetValue);

                        //Get all the pages from the PDF document and render them one by one.
                        for (var i = 0; i < document.Pages.Count; i++)
                        {
                            if (UserCancelled) break;
                            this.RenderPage(settings, blackPen, pageNum, document.Pages[i]);

                            LoadProgressEventTrigger(pageNum);

                            //Increment the page number of the current page being rendered.
                            pageNum++;

                            //Manually invoke the progress bar at runtime of the current page being processed (in the progress double)
                            ProgressIndex++;

                            this.Dispatcher.Invoke(updatePbDelegate,
                                                  System.Windows.Threading.DispatcherPriority.Background,
                                                  RangeBase.ValueProperty, ProgressIndex);
                        }
                    }), System.Windows.Threading.DispatcherPriority.Background);
                }

                SetChildCanvas(this.CurrentPage);
            }
        }

        private void ProcessThumbnailPages(Document document)
        {
            RenderingSettings settings = new RenderingSettings();

            using (var blackPen = new Pen(Color.Black, 3))
            {
                // Thumbnail rendering and the panel updates run on the UI thread; the worker
                // thread waits for them to finish.
                var pageNum = 0;

                //Begin the 2:1 progress bar position. Since we finished the main view, then the thumbnail view progress bar is the second half of the total
                var ProgressBarIndex = (double)this.PDFPages - 1;

                // Render the thumbnails on the UI thread
                this.Dispatcher.Invoke(new Action(() =>
                {
                    //Create a pseudo-delegate (it has a delegate signature) to updated th progress bar at runtime
                    UpdateProgressBarDelegate updatePbDelegate = new UpdateProgressBarDelegate(RenderingImagesProgressBar.SetValue);

                    document.Pages.ToList().ForEach(doc =>
                    {
                        if (UserCancelled) return;

                        // Process out the thumbnails and page numbers
                        this.RenderThumbnailsAndPageNumbers(settings, blackPen, pageNum, document);

                        // Set the preview of the current page thumbnail 
                        SetThumbnailPreview(pageNum);

                        // Pages are taken in index order, so pageNum follows each page's position
                        // and the panel alternates thumbnail and label per page.
                        pageNum++;
                        ProgressBarIndex++;

                        this.Dispatcher.Invoke(updatePbDelegate,
                                              System.Windows.Threading.DispatcherPriority.Background,
                                              RangeBase.ValueProperty, ProgressBarIndex);
                    });

                    //Hide the loading and progress bar UI Elements
                    LoadingPDFText.Visibility = System.Windows.Visibility.Hidden;
                    RenderingImagesProgressBar.Visibility = System.Windows.Visibility.Hidden;
                    ProgressBarStackPanel.Visibility = System.Windows.Visibility.Hidden;
                }));
            }
        }

        private void LoadProgressEventTrigger(int pageNum)
        {
            if(this.LoadProgress != null)
            {
                this.Dispatcher.InvokeIfNecessary(() => this.LoadProgress.Invoke(this, new Events.LoadProgressEventArgs(pageNum, this.PDFPages)));
            }
        }

        /// <summary>
        /// This method resets the main canvas to prepare for new rendering.
        /// </summary>
        public void ResetMainCanvas()
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                scrView.ScrollToTop();
                cnvMain.Children.Clear();

                cnvMain.Width = double.NaN;
                cnvMain.Height = double.NaN;
            });
        }

        /// <summary>
        /// This method resets the Thumbnail view to prepare for new rendering.
        /// </summary>
        public void ResetThumbnailPreview()
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                this.ThumbnailStackPanel.Children.Clear();
                this.InitializeComponentValues();
            });
        }

        /// <summary>
        /// This method takes a file path and returns a BitmapImage
        /// </summary>
        /// <param name="filePath"></param>
        /// <returns></returns>
        private BitmapImage LoadBitmapImage(String filePath)
        {
            //Create a new BitmapImage
            BitmapImage bi = new BitmapImage();

            //Open a filestream to access the image file.
            using (FileStream fileStream = File.OpenRead(filePath))
            {
                //Begin image initialization
                bi.BeginInit();

                //Load the image fully into memory so the file stream can be closed.
                bi.CacheOption = BitmapCacheOption.OnLoad;

                //Set the source of the bitmap image to the stream we have available
                bi.StreamSource = fileStream;

                //End initialization.
                bi.EndInit();
            }
            //Send back the Bitmap image.
            return bi;
        }

        private void SetChildCanvas(int pageNum)
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                if (!UserCancelled)
                {
                    //Create our canvas object.
                    Canvas cnvChild = new Canvas();

                    ImageBrush br = new ImageBrush();

                    var cachedImage = this.LoadBitmapImage(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Main-{pageNum}.{this.FileType}"));

                    //Create an imagebrush to fill the background whith the temporary image we created.
                    br.ImageSource = cachedImage;

                    //Set the canvas background to the image brush.
                    cnvChild.Background = br;

                    //Set the size of the canvas background
                    cnvChild.Width = cachedImage.Width;
                    cnvChild.Height = cachedImage.Height;
                    cnvChild.Name = $"Main_{pageNum.ToString()}";

                    //Add the canvas as a child of the main canvas.
                    cnvMain.Children.Add(cnvChild);

                    if (this.Placements.Any(x => x.PageNum == (this.CurrentPage + 1)))
                    {
                        // Re-adds this page's placements with NaN left and top, so each one is
                        // re-centred on its stored PlaceHolderCoords rather than its last canvas
                        // position. Width and height are kept.
                        this.Placements.Where(x => x.PageNum == (this.CurrentPage + 1)).ToList().ForEach(placement =>
                            this.LoadPlaceHolder(placement, Double.NaN, Double.NaN, placement.Width, placement.Height));
                    }
                }
            });
        }

        private void SetThumbnailPreview(int pageNum)
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                //Set Image to thumbnail view
                //Use our helper method to create a bitmap image that we can use as a source for an actual WPF Image element.
                var thumbnailImage = this.LoadBitmapImage(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Thumbnail-{pageNum}.{this.FileType}"));

                //Use that bitmap image as the source for an actual image element.
                Image thumbstackImg = new Image();
                thumbstackImg.Source = thumbnailImage;

                //Create a border element, place the Image in it.
                Border BdrThumbstack = new Border();
                BdrThumbstack.Child = thumbstackImg;
                BdrThumbstack.BorderThickness = new Thickness(10);

                // The page shown in the main view starts highlighted, and its Name marks it as the
                // selected thumbnail.
                if(pageNum == this.CurrentPage)
                {
                    thumbstackImg.Name = $"SelectedThumbnail_{pageNum}";
                    BdrThumbstack.BorderBrush = Brushes.DodgerBlue;
                }
                else
                {
                    thumbstackImg.Name = $"Thumbnail_{pageNum}";
                    BdrThumbstack.BorderBrush = Brushes.Transparent;
                }

                //Add a listener for when the mouse is hovering over the element
                thumbstackImg.IsMouseDirectlyOverChanged += Thumbstackimage_IsMouseDirectlyOverChanged;
                //Add a listener for when the mouse is entering the element
                thumbstackImg.MouseEnter += (s, e) =>
                {
                    Mouse.OverrideCursor = System.Windows.Input.Cursors.Hand;
                };
                //Reset the mouse cursor when exiting
                thumbstackImg.MouseLeave += (s, e) =>
                {
                    Mouse.OverrideCursor = System.Windows.Input.Cursors.Arrow;
                };

                //Add the thumbnail stackview item to the thumbnail panel window
                this.ThumbnailStackPanel.Children.Add(BdrThumbstack);

                var lblPageNum = this.LoadBitmapImage(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"PageNum-{pageNum}.{this.FileType}"));

                Image txtBlock = new Image();
                txtBlock.Source = lblPageNum;
                ThumbnailStackPanel.Children.Add(txtBlock);
            });
        }

        /// <summary>
        /// This method renders an image from the PDF document and saves
        /// it as a temporary file in the users TEMP directory. This method
        /// also calculates the width & height of each page and adds it to
        /// the PageData object.
        /// </summary>
        /// <param name="settings">RenderSettings object</param>
        /// <param name="blackPen">System.Drawing.Pen object</param>
        /// <param name="pageNum">The current page being processed (zero-based)</param>
        /// <param name="doc">Apitron PDF page object.</param>
        private void RenderPage(RenderingSettings settings, Pen blackPen, Int32 pageNum, Page doc)
        {
            // Process part
            using (var bmp = doc.Render(Convert.ToInt32(doc.Width * 2), Convert.ToInt32(doc.Height * 2), settings))
            {
                this.PageData.AddPageDimension(bmp.Height, bmp.Width, pageNum + 1);
                using (var gfx = Graphics.FromImage(bmp))
                {
                    gfx.DrawRectangle(blackPen, 0, 0, bmp.Width, bmp.Height);
                    System.Drawing.Image img = bmp;
                    gfx.DrawImage(img, 0, 0);
                }
                // Main-{n} files share one name pattern in the user's temp directory. FinalizeView
                // and SetChildCanvas read them back by page index, so the index used here must
                // match.
                bmp.Save(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Main-{pageNum}.{this.FileType}"), this.FileFormat);
            }
        }

        private void RenderThumbnailsAndPageNumbers(RenderingSettings settings, Pen blackPen, Int32 pageNum, Document doc)
        {
            using (var bmp = doc.Pages[pageNum].Render(Convert.ToInt32(doc.Pages[pageNum].Width * .3), Convert.ToInt32(doc.Pages[pageNum].Height * .3), settings))
            {
                // A fixed extra amount is added to each thumbnail height beyond the bitmap itself.
                // LoadSelectedPage and the navigation scroll offsets sum these recorded heights to
                // locate pages in the thumbnail panel.
                this.ThumbnailPageData.AddPageDimension(bmp.Height + 39.035, bmp.Width, pageNum + 1);

                using (var gfx = Graphics.FromImage(bmp))
                {
                    gfx.DrawRectangle(blackPen, 0, 0, bmp.Width, bmp.Height);
                    System.Drawing.Image img = bmp;
                    gfx.DrawImage(img, 0, 0);
                }

                bmp.Save(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Thumbnail-{pageNum}.{this.FileType}"), this.FileFormat);
            }

            // Create a drawing surface 
            Bitmap imageSurface = new Bitmap(1, 1);
            //Create a drawing canvas from the drawing surface
            Graphics imageCanvas = System.Drawing.Graphics.FromImage(imageSurface);
            //Create a font with the Times attributes
            var labelFont = new System.Drawing.Font("Times", 12);

            //Measure the string with the font and return the bounds of the string
            var size = imageCanvas.MeasureString((pageNum + 1).ToString(), labelFont);

            //Release the returns (memory handles) to the framework,
            imageSurface.Dispose();

            //Dispose of the canvas as well
            imageCanvas.Dispose();

            //Create a new bitmap, with the dimensions that match the text string of the page number
            using (Bitmap newsurface = new Bitmap((int)size.Width, (int)size.Height))
            {
                //Create a graphics object form the bitmap
                imageCanvas = Graphics.FromImage(newsurface);

                //Clear the canvas to transparent
                imageCanvas.Clear(Color.Transparent);

                //Create a brush (the drawing utensil) using the color black
                System.Drawing.Brush imageBrush = new System.Drawing.SolidBrush(System.Drawing.Color.Black);
                //Draw the Page number as text on the canvas
                imageCanvas.DrawString((pageNum + 1).ToString(), labelFont, imageBrush, 0, 0);
                //Save our brush work to the canvas
                imageCanvas.Save();

                //Save our bitmap to a file
                newsurface.Save(System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"PageNum-{pageNum}.{this.FileType}"), this.FileFormat);
            }

            //Dispose of the canvas
            imageSurface.Dispose();

            //Release returns (memory handle)
            imageCanvas.Dispose();
        }


        /// <summary>
        /// Creates a new drag placeholder on the main canvas.
        /// </summary>
        /// <param name="dragType">The type of place holder to be created.</param>
        /// <param name="isSecondary">If Secondary Signer Type</param>
        /// <returns>DragContainer</returns>
        private DragContainer CreatePlaceholder(DraggableType dragType, Boolean isSecondary = false, Boolean isEmployee = false, Double left = Double.NaN, Double top = Double.NaN, Double width = Double.NaN, Double height = Double.NaN, Int32 PageNum = -2)
        {
            //Get the list of available contacts
            List<ESignContact> contacts = this.availableContacts;

            // If Template Preview or Template mode filter by only super used types
            if (this.Mode == ESignControlMode.Template || this.Mode == ESignControlMode.TemplatePreview)
            {
                contacts = GetComboSelectionForTemplatedType(dragType, isSecondary, isEmployee, contacts);
            }

            //Instantiate a new Drag Container custom user control
            DragContainer container = new DragContainer(
                                       // Main Canvas reference for relative positioning
                                       this.cnvMain,

                                       // Page Data
                                       this.pageData,

                                       // List of contacts associated to signature, initials, print
                                       contacts,

                                       // Type our container is
                                       dragType,

                                       // Dublicate Event for context menu
                                       this.DragContainer_Duplicate_Clicked,

                                       // Delete Event for context menu
                                       this.DragContainer_Delete_Clicked,

                                       // Moved Event
                                       this.DragContainer_Moved,

                                       // Resized Event
                                       this.DragContainer_Resized,

                                       // Current mode of our ESign Document Control
                                       this.Mode,

                                       // Do we consider this traditional Spouse
                                       isSecondary,

                                       // Do we consider this an agent employee
                                       isEmployee,

                                       PageNum == -2 ? this.CurrentPage + 1 : PageNum,

                                       // Coordinates of where the user right clicked and created container
                                       placeHolderCoords,

                                       // Version of the service used
                                       ServiceVersion,

                                       // Content (none for fields)
                                       "");

            // Add to main canvas, align to right click coords, resize if needed
            AddPlaceholderToCanvas(container, left, top, width, height);

            // Handlers see the container already placed on the canvas when it belongs to the
            // current page.
            FieldCreatedEventTrigger(container);

            //Set our new drag container as the selected item
            container.EnableFocusedState();

            //Add it to our list of Placements tracked by this control
            this.Placements.Add(container);

            //Return the drag container
            return container;
        }

        public void LoadPlaceHolder(DragContainer Drag, Double left = Double.NaN, Double top = Double.NaN, Double width = Double.NaN, Double height = Double.NaN)
        {
            // Add to main canvas, align to right click coords, resize if needed
            AddPlaceholderToCanvas(Drag, left, top, width, height);

            //Set our new drag container as the selected item
            Drag.EnableFocusedState();

            // Adjust font size to canvas 
            Drag.AdjustCanvasOrientation();
        }

        private static List<ESignContact> GetComboSelectionForTemplatedType(DraggableType dragType, Boolean isSecondary, Boolean isEmployee, List<ESignContact> contacts)
        {
            if (dragType == DraggableType.Signature)
            {
                // Spouse is checked before employee, so a box flagged as both gets the spouse
                // label. Types without a branch here keep the list that was passed in.
                contacts = new List<ESignContact>() { new ESignContact(isSecondary ? "Spouse Signature" : isEmployee ? "My Signature" : "Contact Signature", "", "", "", 0, -1, -1) };
            }

            if (dragType == DraggableType.Date)
            {
                contacts = new List<ESignContact>() { new ESignContact(isSecondary ? "Spouse Sign Date" : isEmployee ? "My Sign Date" : "Sign Date", "", "", "", 0, -1, -1) };
            }

            if (dragType == DraggableType.Initials)
            {
                contacts = new List<ESignContact>() { new ESignContact(isSecondary ? "Spouse Initials" : isEmployee ? "My Initials" : "Contact Initials", "", "", "", 0, -1, -1) };
            }

            if (dragType == DraggableType.PrintName)
            {
                contacts = new List<ESignContact>() { new ESignContact(isSecondary ? "Spouse Print" : isEmployee ? "My Print" : "Contact Print", "", "", "", 0, -1, -1) };
            }

            return contacts;
        }

        #region EVENTS
        private void FieldCreatedEventTrigger(DragContainer item)
        {
            if (this.FieldCreated != null)
            {
                this.Dispatcher.InvokeIfNecessary(() => this.FieldCreated(this, new Events.FieldCreatedEventArgs(item)));
            }
        }
        #endregion

        private void AddPlaceholderToCanvas(DragContainer item, Double left, Double top, Double width, Double height)
        {
            // Only Add to visual if the PageNum = Current Page Number
            if (item.PageNum == (this.CurrentPage + 1))
            {
                this.cnvMain.Children.Add(item);
            }

            PositionPlaceHolder(item, left, top, width, height, item.PlaceHolderCoords);
        }

        private static void PositionPlaceHolder(DragContainer item, double left, double top, double width, double height, Point point)
        {
            if (!Double.IsNaN(left))
            {
                // NaN means "not given". The position is then derived from the stored click point
                // so the box is centred on it. With point (300, 200) and container size 120 x 40,
                // left is 240 and top is 180.
                Canvas.SetLeft(item, left);
            }
            else
            {
                Canvas.SetLeft(item, point.X - (item.CanvasToContainerWidth / 2));
            }

            if (!Double.IsNaN(top))
            {
                Canvas.SetTop(item, top);
            }
            else
            {
                Canvas.SetTop(item, point.Y - (item.CanvasToContainerHeight / 2));
            }

            if (!Double.IsNaN(width))
            {
                item.Width = width;
            }
            else
            {
                item.Width = item.CanvasToContainerWidth;
            }

            if (!Double.IsNaN(height))
            {
                item.Height = height;
            }
            else
            {
                item.Height = item.CanvasToContainerHeight;
            }
        }


        /// <summary>
        /// Adjusts the position of a newly duplicated DragContainer such that it doesn't cover the same space.
        /// </summary>
        /// <param name="drag"></param>
        /// <param name="duplicate"></param>
        private void AdjustDuplicateDragContainer(DragContainer drag, DragContainer duplicate)
        {
            //By default place the duplicate directly below the original
            double newTop = Canvas.GetTop(drag) + drag.ActualHeight;
            double newLeft = Canvas.GetLeft(drag);

            //The height of the current page
            double hold = this.PageData.PageSize.Where(x => x.PageNum == (this.CurrentPage + 1)).Select(x => x.HeightThis).FirstOrDefault();

            //If the duplicate would run off the page, place it directly above the original
            newTop = ((newTop + drag.ActualHeight) > hold)
                     ? Canvas.GetTop(drag) - drag.ActualHeight
                     : newTop;

            // Create new coords based on zoomfactor
            var x1 = newLeft + (duplicate.CanvasToContainerWidth / 2);
            // Stores the duplicate's centre as its click point. This matches how
            // PositionPlaceHolder centres boxes when it is given NaN coordinates.
            var y1 = newTop + (duplicate.CanvasToContainerHeight / 2);

            // Set Placehold Coords
            duplicate.PlaceHolderCoords = new System.Windows.Point(x1, y1);

            Canvas.SetTop(duplicate, newTop);
            Canvas.SetLeft(duplicate, newLeft);

            duplicate.AdjustCanvasOrientation();

            //Add the duplicated container to our list of placements.
            this.Placements.Add(duplicate);
        }

        /// <summary>
        /// Adds a note to the main canvas.
        /// </summary>
        /// <param name="noteContent"></param>
        public void AddNoteToMainCanvas(string noteContent)
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                //Create the container for the new ESignNote
                int widthPx = 600;
                int heightPx = 400;

                DragContainer container = new DragContainer(
                       // Main Canvas reference for relative positioning
                       this.cnvMain,

                       // Page Data
                       this.pageData,

                       // List of contacts associated to signature, initials, print
                       this.availableContacts,

                       // Type our container is
                       DraggableType.Note,

                       // Dublicate Event for context menu
                       // Not required for notes
                       null,

                       // Delete Event for context menu
                       this.DragContainer_Delete_Clicked,

                       // Moved Event
                       this.DragContainer_Moved,

                       // Resized Event
                       this.DragContainer_Resized,

                       // Current mode of our ESign Document Control
                       this.Mode,

                       // Do we consider this traditional Spouse
                       // Not required for notes
                       false,

                       // Do we consider this an agent employee
                       // Not required for notes
                       false,

                       this.CurrentPage + 1,

                       // Coordinates of where the user right clicked and created container
                       // Use default point
                       new Point(0, 0),

                       // Version of the service used
                       // not required for notes
                       ServiceVersion,

                       // Content
                       noteContent);

                //define the container's height & width
                container.Width = widthPx;
                container.Height = heightPx;

                //Determine the coordinated where the note should be placed.
                //This is relative to the center of the screen and the placement of the scroll of the control.
                var calculatedPoint = new System.Windows.Point((scrView.ViewportWidth / 2 - widthPx / 2), (scrView.VerticalOffset + scrView.ViewportHeight / 2 - heightPx / 2));
                container.PlaceHolderCoords = calculatedPoint;

                //Add the note to the main canvas.
                this.cnvMain.Children.Add(container);

                //Position the note on the canvas.
                Canvas.SetLeft(container, calculatedPoint.X);
                Canvas.SetTop(container, calculatedPoint.Y);

                this.RefreshMainCanvas();
            });
        }

        /// <summary>
        /// This method forces a re-rendering of the canvas.
        /// </summary>
        public void RefreshMainCanvas()
        {
            this.Dispatcher.InvokeIfNecessary(() =>
            {
                this.cnvMain.InvalidateVisual();

                this.cnvMain.Children.OfType<DragContainer>().ToList().ForEach(x => x.InvalidateVisual());
            });
        }

        /// <summary>
        /// When a user navigates away from rendering a page that has notes, the notes are removed to prevent confusion
        /// </summary>
        public void DeleteAllNotes()
        {
            //If there are any containers of type note, remove them
            this.cnvMain.Children.OfType<DragContainer>().Where(x => x.Type == DraggableType.Note).ToList().ForEach(x => x.ForceDelete());
        }

        #region "Method Triggered EVENTS"
        private void FieldDuplicatedEventTrigger(DragContainer drag)
        {
            if (this.FieldDuplicated != null) this.Dispatcher.InvokeIfNecessary(() => this.FieldDuplicated(this, new Events.FieldDuplicatedEventArgs(drag)));
        }

        private void FieldDeletedEventTrigger(DragContainer drag)
        {
            if (this.FieldDeleted != null) this.Dispatcher.InvokeIfNecessary(() => this.FieldDeleted(this, new Events.FieldDeletedEventArgs(drag)));
        }

        private void FieldMovedEventTrigger(DragContainer drag)
        {
            if (this.FieldMoved != null) this.Dispatcher.InvokeIfNecessary(() => this.FieldMoved(drag, new Events.FieldMovedEventArgs(drag)));
        }

        private void FieldResizedEventTrigger(DragContainer drag)
        {
            if (this.FieldResized != null) this.Dispatcher.InvokeIfNecessary(() => this.FieldResized(drag, new Events.FieldResizedEventArgs(drag)));
        }
        #endregion

        /// <summary>
        /// Returns a count of the PDF fields that will be converted to sign boxes by the cloud service.
        /// </summary>
        /// <returns></returns>
        public int GetFieldCount()
        {
            // Uses the same filter as GenerateTemplate, so this count matches the number of
            // template entries.
            return this.Placements.OfType<DragContainer>().Where(x => !x.Deleted && x.Type != default(DraggableType)).Count();
        }

        public ESignContact[] GetSelectedSignContacts()
        {
            // Duplicate contacts are collapsed, so a signer with several boxes is returned once.
            return this.Placements.Where(x => x.Type == DraggableType.Date || x.Type == DraggableType.Initials || x.Type == DraggableType.PrintName || x.Type == DraggableType.Signature).Select(x => x.EncapsulatedContact).Distinct().ToArray();
        }

        /// <summary>
        /// This method releases all the temporary images created in the 
        /// TEMP directory, and is used to release these bitmap images from 
        /// memory.
        /// </summary>
        public void FreeResources()
        {
            // Release the handle of any image stream attached to the main canvas
            this.cnvMain.Children.OfType<BitmapImage>().ToList().ForEach(x =>
            {
                x.StreamSource = null;
            });

            // Removing the children releases the canvas and thumbnail elements that reference the
            // previous images.
            this.cnvMain.Children.Clear();

            // Release Images in Thumbnail View
            this.ThumbnailStackPanel.Children.OfType<BitmapImage>().ToList().ForEach(x =>
            {
                // Release the handle of the image stream attached to each thumbnail
                x.StreamSource = null;
            });

            this.ThumbnailStackPanel.Children.Clear();

            //Iterate through the available PDF pages in the document
            for (int i = 0; i < this.PDFPages; i++)
            {
                // Each page's delete is wrapped separately, so a file that is locked or missing
                // does not stop cleanup of the remaining pages.
                try
                {
                    //Attempt to delete each file.
                    File.Delete($@"{System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Main-{i}.{this.FileType}")}");
                    File.Delete($@"{System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"Thumbnail-{i}.{this.FileType}")}");
                    File.Delete($@"{System.IO.Path.Combine(System.IO.Path.GetTempPath(), $"PageNum-{i}.{this.FileType}")}");
                }
                catch (Exception) { }
            }

            this.PageData.PageSize.Clear();
            this.ThumbnailPageData.PageSize.Clear();

            // Also drops all tracked placements, so a newly opened document starts with none.
            this.Placements.Clear();
        }

        public Boolean IsValidNumericalEntry(String EnteredText)
        {
            // Accepts only positive whole numbers without leading zeros, so "0", an empty entry
            // and "01" are rejected.
            Regex checkforvalidnumber = new Regex(@"^[1-9]\d*$");
            return checkforvalidnumber.IsMatch(EnteredText);
        }

        public void LoadSelectedPage(System.Windows.Point SelectedThumbnailPosistion)
        {
            //Reset the Previous selected thumbnail page
            this.PreviousSelectedThumbPage = this.SelectedThumbPage;

            //Reset the current selection from the thumbnail view
            this.SelectedThumbPage = 0;

            //For each page we have rendered in our thumbnail page data, check the accumulated heights.
            //The calcuation compares the accumulated height at runtime to determine the first page whose
            //accumulated height reaches the y coord the user clicked on, stopping at the last page.
            while (this.SelectedThumbPage < this.ThumbnailPageData.PageSize.Count
                   && SelectedThumbnailPosistion.Y > this.ThumbnailPageData.PageSize.Take(++this.SelectedThumbPage).Sum(x => x.HeightThis)) { }

            // SelectedThumbPage stays 0 only when no thumbnail heights are recorded. A click below
            // the last thumbnail stops at the page count and selects the last page.
            if (!IsLoading && this.SelectedThumbPage > 0 && (this.currentpage != (this.SelectedThumbPage - 1)))
            {
                this.MakeBorderTransparent(this.PreviousSelectedThumbPage - 1);

                this.MakeBorderSelected(this.SelectedThumbPage - 1);

                this.CurrentPage = this.SelectedThumbPage - 1;

                // Runs synchronously on the UI thread. Only the cached image for the chosen page
                // is shown again.
                this.BeginPDFProcessing(this.CurrentFile);

                this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
            }
        }

        private void MakeBorderTransparent(int PageNumber)
        {
            // The thumbnail panel holds two children per page, a Border and then its page-number
            // Image, so page n's Border is at index n * 2.
            var oldBorder = (this.ThumbnailStackPanel.Children[PageNumber * 2] as Border);
            oldBorder.BorderBrush = Brushes.Transparent;

            (oldBorder.Child as Image).Name = $"Thumbnail_{PageNumber}";
        }

        private void MakeBorderSelected(int PageNumber)
        {
            var newBorder = (this.ThumbnailStackPanel.Children[PageNumber * 2] as Border);
            newBorder.BorderBrush = Brushes.DodgerBlue;

            (newBorder.Child as Image).Name = $"SelectedThumbnail_{PageNumber}";
        }

        public void CancelOperation()
        {
            this.UserCancelled = true;
        }

        #region CONTEXT MENU EVENTS
        private void mnuSign_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Signature).AdjustCanvasOrientation();
        }

        private void mnuPrint_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.PrintName).AdjustCanvasOrientation();
        }

        private void mnuInit_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Initials).AdjustCanvasOrientation();
        }

        private void mnuDate_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Date).AdjustCanvasOrientation();
        }

        private void mnuMergeField_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Field).AdjustCanvasOrientation();
        }

        private void mnuSecSignature_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Signature, isSecondary: true).AdjustCanvasOrientation();
        }

        private void mnuSecPrint_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.PrintName, isSecondary: true).AdjustCanvasOrientation();
        }

        private void mnuSecInit_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Initials, isSecondary: true).AdjustCanvasOrientation();
        }

        private void mnuSecDate_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Date, isSecondary: true).AdjustCanvasOrientation();
        }

        private void mnuEmpSignature_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Signature, isEmployee: true);
        }

        private void mnuEmpPrint_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.PrintName, isEmployee: true);
        }

        private void mnuEmpInitials_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Initials, isEmployee: true);
        }

        private void mnuEmpDate_Click(object sender, RoutedEventArgs e)
        {
            this.CreatePlaceholder(DraggableType.Date, isEmployee: true);
        }
        #endregion

        #region PLACEMENT EVENTS
        private void DragContainer_Duplicate_Clicked(object sender, RoutedEventArgs e)
        {
            var oldContainer = sender as DragContainer;
            var newContainer = oldContainer.CreateDuplicate();
            // The duplicate is added to the canvas before being positioned.
            // AdjustDuplicateDragContainer adds it to Placements.
            this.cnvMain.Children.Add(newContainer);
            this.AdjustDuplicateDragContainer(oldContainer, newContainer);
            this.FieldDuplicatedEventTrigger(oldContainer);
        }

        private void DragContainer_Delete_Clicked(object sender, RoutedEventArgs e)
        {
            // The container is disposed when this block ends, after it is removed from the canvas
            // and from Placements. FieldDeleted fires while it is still in Placements.
            using (var delContainer = sender as DragContainer)
            {
                //remove from visual canvas
                this.cnvMain.Children.Remove(delContainer);
                this.FieldDeletedEventTrigger(delContainer);
                this.Placements.Remove(delContainer);
            }
        }

        private void DragContainer_Moved(object sender, RoutedEventArgs e)
        {
            this.FieldMovedEventTrigger(sender as DragContainer);
        }

        private void DragContainer_Resized(object sender, RoutedEventArgs e)
        {
            this.FieldResizedEventTrigger(sender as DragContainer);
        }
        #endregion

        #region UI THREADS
        private void Grid_MouseActivity(object sender, MouseButtonEventArgs e)
        {
            //If the right button of the mouse was just pressed.
            if (e.ChangedButton == MouseButton.Right && e.ButtonState == MouseButtonState.Pressed)
            {
                //Capture the position of where the last time that the right mouse button was pressed
                placeHolderCoords = System.Windows.Input.Mouse.GetPosition(this.cnvMain);
            }
            else if (e.ChangedButton == MouseButton.Left && e.ButtonState == MouseButtonState.Pressed)
            {
                //If we detect a pressed left mouse button//and if the mouse X is negative it is outside the area of the
                //canvas area and executed when clicking on the stackview area.
                if (System.Windows.Input.Mouse.GetPosition(this.cnvMain).X < 0)
                {
                    this.LoadSelectedPage(Mouse.GetPosition(this.ThumbnailStackPanel));
                }
            }

            //Delete any notes if any exist.
            DeleteAllNotes();
        }

        private void Thumbstackimage_IsMouseDirectlyOverChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            Image img = sender as Image;
            Border bdr = img.Parent as Border;

            //Check the image and see if it is directly above our mouse
            //Not the selected thumbnail, and the mouse is above it.
            //And the border is not already set to Dark Turquoise then
            if (!img.Name.Contains("SelectedThumbnail") && img.IsMouseDirectlyOver && bdr.BorderBrush != Brushes.DarkTurquoise)
            {
                //Set the color to DarkTurquoise to signify a selection in the thumbnail view.
                bdr.BorderBrush = Brushes.DarkTurquoise;
            }
            //if the element is not selected and the Mouse is not directly over the image element any longer
            //and the border is currently at color DarkTurquoise
            else if (!img.Name.Contains("SelectedThumbnail") && !img.IsMouseDirectlyOver && bdr.BorderBrush == Brushes.DarkTurquoise)
            {
                bdr.BorderBrush = Brushes.Transparent;
            }

        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            if (!IsLoading)
            {
                if (this.CurrentPage < (this.PDFPages - 1))
                {
                    this.MakeBorderTransparent(this.CurrentPage);
                    this.CurrentPage++;
                    this.SelectedThumbPage = this.CurrentPage + 1;
                    this.MakeBorderSelected(this.CurrentPage);

                    // Scrolls by the summed heights of the thumbnails before the previous page, so
                    // the previous page stays in view. For page index 3 this is the first two
                    // heights. For index 0, Take(-1) yields nothing and the offset is 0.
                    this.ThumbnailScrView.ScrollToVerticalOffset(this.ThumbnailPageData.PageSize.Take(this.CurrentPage - 1).Sum(x => x.HeightThis));

                    this.BeginPDFProcessing(this.CurrentFile);

                    this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
                }
            }
        }

        private void btnPrevious_Click(object sender, RoutedEventArgs e)
        {
            if (!IsLoading)
            {
                if (this.CurrentPage > 0)
                {
                    this.MakeBorderTransparent(this.CurrentPage);
                    this.CurrentPage--;
                    this.SelectedThumbPage = this.CurrentPage + 1;
                    this.MakeBorderSelected(this.CurrentPage);
                    this.ThumbnailScrView.ScrollToVerticalOffset(this.ThumbnailPageData.PageSize.Take(this.CurrentPage - 1).Sum(x => x.HeightThis));

                    this.BeginPDFProcessing(this.CurrentFile);

                    this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
                }
            }
        }

        private void CurrentPageIndex_LostFocus(object sender, RoutedEventArgs e)
        {
            if (!IsLoading && this.IsValidNumericalEntry(this.CurrentPageIndex.Text))
            {
                // Navigates only for a different page within the document. Otherwise the box is
                // reset to the current page number.
                if ((this.CurrentPage + 1) != Int32.Parse(this.CurrentPageIndex.Text) && Int32.Parse(this.CurrentPageIndex.Text) <= this.PDFPages)
                {
                    this.MakeBorderTransparent(this.CurrentPage);
                    this.CurrentPage = Int32.Parse(this.CurrentPageIndex.Text) - 1;
                    this.SelectedThumbPage = this.CurrentPage + 1;
                    this.MakeBorderSelected(this.CurrentPage);
                    this.ThumbnailScrView.ScrollToVerticalOffset(this.ThumbnailPageData.PageSize.Take(this.CurrentPage - 1).Sum(x => x.HeightThis));
                    this.BeginPDFProcessing(this.CurrentFile);
                }
                else
                {
                    this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
                }
            }
            else
            {
                this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
            }
        }


        private void CurrentPageIndex_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return || e.Key == Key.Enter)
            {
                if (!IsLoading && this.IsValidNumericalEntry(this.CurrentPageIndex.Text))
                {
                    if ((this.CurrentPage + 1) != Int32.Parse(this.CurrentPageIndex.Text) && Int32.Parse(this.CurrentPageIndex.Text) <= this.PDFPages)
                    {
                        this.MakeBorderTransparent(this.CurrentPage);
                        this.CurrentPage = Int32.Parse(this.CurrentPageIndex.Text) - 1;
                        this.SelectedThumbPage = this.CurrentPage + 1;
                        this.MakeBorderSelected(this.CurrentPage);
                        this.ThumbnailScrView.ScrollToVerticalOffset(this.ThumbnailPageData.PageSize.Take(this.CurrentPage - 1).Sum(x => x.HeightThis));
                        this.BeginPDFProcessing(this.CurrentFile);
                    }
                    else
                    {
                        this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
                    }
                }
                else
                {
                    this.CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();
                }
            }
        }

        private void ScrView_ContextMenuOpening(object sender, ContextMenuEventArgs e)
        {
            // Blocks the context menu until a file is loaded, so boxes cannot be placed on an
            // empty canvas.
            if (this.CurrentFile == null)
            {
                e.Handled = true;
            }
        }
        #endregion

        #region CLOUD EVENTS
        /// <summary>
        /// Stops the progress display and triggers the DocumentSentToCloud event of the given control
        /// </summary>
        public static void DocumentSentToCloudEventTrigger(ESignDocumentControl control, string file, int signerCount = 1)
        {
            // Stops the progress display before raising the event, so handlers see the document
            // view restored.
            control.Dispatcher.InvokeIfNecessary(() => control.StopProgressControl());

            if (control.DocumentSentToCloud != null)
            {
                control.Dispatcher.InvokeIfNecessary(() => control.DocumentSentToCloud.Invoke(control, new Events.DocumentSentToCloudEventArgs(file, signerCount)));
            }
        }

        /// <summary>
        /// Stops the progress display and triggers the DocumentFailedToSendToCloud event of the given control
        /// </summary>
        public static void DocumentFailedToSendToCloudEventTrigger(ESignDocumentControl control, Exception exception)
        {
            control.Dispatcher.InvokeIfNecessary(() => control.StopProgressControl());

            if (control.DocumentFailedToSendToCloud != null)
            {
                control.Dispatcher.InvokeIfNecessary(() => control.DocumentFailedToSendToCloud.Invoke(control, new Events.DocumentFailedToSendToCloudEventArgs(exception)));
            }
        }

        /// <summary>
        /// Resolves a merge field value through the processor supplied with the template
        /// </summary>
        public static string GetMergeField(ESignDocumentControl control, MergeFieldType mergeFieldType, int contactNumber)
        {
            // Without a processor, meaning no template has been applied, every merge field
            // resolves to an empty string.
            if (control.MergeFieldProcessor == null)
            {
                return "";
            }

            return control.MergeFieldProcessor.Invoke(mergeFieldType, contactNumber);
        }
        #endregion
    }
}
