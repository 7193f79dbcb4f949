using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Imaging;
using Canon.Helper_Classes;
using Apitron.PDF.Rasterizer.Configuration;
using Image = System.Windows.Controls.Image;
using Brushes = System.Windows.Media.Brushes;
using Point = System.Windows.Point;

namespace Canon.Forms
{
    public partial class ScannedImagePreview : Window
    {
        public int PDFPages
        {
            get { return _pdfPages; }
            private set { _pdfPages = value; }
        }
        public int CurrentPage
        {
            get { return _currentPage; }
            private set { _currentPage = value; }
        }
        private List<Image> generatedImagesForPreview;
        private PDFPageData ThumbnailPageData;
        private bool IsLoading;
        public bool rescan;
        public bool canceled;
        public bool btnOKClicked;
        private int _currentPage;
        private int _pdfPages;
        private int _selectedThumbPage;
        private int _previousSelectedThumbPage;
        private int _progressBarValue;
        private int _progressBarMaximum;

        private string _renderedImageFileType
        {
            get { return "png"; }
        }

        private ImageFormat _renderedImageFileFormat
        {
            get { return ImageFormat.Png; }
        }

        public ScannedImagePreview(string OTAPP_TITLE, String generatedPDFPath)
        {
            InitializeComponent();
            WindowState = WindowState.Maximized;
            this.Title = OTAPP_TITLE;

            PDFPages = 0;
            CurrentPage = 0;
            _selectedThumbPage = 1;

            CurrentPageIndex.Text = (CurrentPage + 1).ToString();

            ProgressBar previewProgressBar = new ProgressBar(OTAPP_TITLE);
            previewProgressBar.Show();
            IsLoading = true;
            RenderImagesFromPDF(generatedPDFPath, previewProgressBar);
            RenderThumbnailImagesFromPDF(generatedPDFPath, previewProgressBar);
            IsLoading = false;
            previewProgressBar.Hide();

            //reset all scroll positions of scrollview containing 
            //preview images and thumbnails, but not the actual images
            MainScrView.ScrollToTop();
            ThumbnailScrView.ScrollToTop();
        }

        //load a image into bitmapimage to be rendered
        private BitmapImage LoadBitmapImage(string filePath)
        {
            BitmapImage image = new BitmapImage();

            using (FileStream stream = File.OpenRead(filePath))
            {
                image.BeginInit();
                // OnLoad reads the whole image before the stream is disposed, so the temp file is
                // not kept locked and FreeResources can delete it.
                image.CacheOption = BitmapCacheOption.OnLoad;
                image.StreamSource = stream;
                image.EndInit();
            }

            return image;
        }

        //render every pdf page at twice its size into temporary images for the main preview
        private void RenderImagesFromPDF(string FilePathToPDF, ProgressBar previewProgressBar)
        {
            //will contain temporary file images as each page is converted into images
            List<string> renderedImagesFilePaths = new List<string>();

            using (FileStream fileStream = new FileStream(FilePathToPDF, FileMode.Open))
            {
                EngineSettings RenderingEngineSettings = new EngineSettings
                {
                    ResourceSizeLimit = 10 * 1024 * 1024 / 5, // 2mb resource size limit
                    MemoryAllocationMode = MemoryAllocationMode.MemoryMappedFiles // memory mapped (disk) files
                };
                using (Apitron.PDF.Rasterizer.Document fixedDocument = new Apitron.PDF.Rasterizer.Document(fileStream, RenderingEngineSettings) )
                {
                    PDFPages = fixedDocument.Pages.Count();
                    // Each page moves the bar forward through several checkpoints across both
                    // render passes and both UI-building passes, so the maximum is six steps per
                    // page.
                    _progressBarMaximum = PDFPages * 6;
                    OfTotal.Text = " / " + PDFPages;

                    RenderingSettings apiRenderingSettings = new RenderingSettings();
                    //Generate full sized images for preview
                    using (Pen p = new Pen(Color.Black, 3))
                    {
                        for (int i = 0; i < fixedDocument.Pages.Count(); i++)
                        {
                            // The loop runs on the UI thread, so pumping messages keeps the
                            // progress window responsive and lets its cancel be seen.
                            System.Windows.Forms.Application.DoEvents();

                            // Check if the ProgressBar has been Canceled by the user. 
                            if (previewProgressBar.ReturnProgress(_progressBarValue, _progressBarMaximum))
                            {
                                this.canceled = true;
                                return;    // Quit the loop. 
                            }

                            var page = fixedDocument.Pages[i];
                            // Main previews are rendered at twice the page size. For example, a
                            // 612x792 page gives a 1224x1584 bitmap, shown unscaled because the
                            // image uses Stretch="None".
                            using (Bitmap bitmap = fixedDocument.Pages[i].Render(
                                                        Convert.ToInt32(page.Width * 2),
                                                        Convert.ToInt32(page.Height * 2),
                                                        apiRenderingSettings))
                            {
                                //draw the border around each page image
                                using (Graphics g = Graphics.FromImage(bitmap))
                                {
                                    g.DrawRectangle(p, 0, 0, bitmap.Width, bitmap.Height);
                                    g.DrawImage(bitmap, 0, 0);
                                }

                                //temporarily save the generated images into the temp folder
                                string tempFileToSavePath = Path.Combine(Path.GetTempPath(), string.Format("ScanPreview-{0}.{1}", i, this._renderedImageFileType));
                                renderedImagesFilePaths.Add(tempFileToSavePath);
                                bitmap.Save(tempFileToSavePath, this._renderedImageFileFormat);

                                // Check if the ProgressBar has been Canceled by the user. 
                                if (previewProgressBar.ReturnProgress(_progressBarValue++, _progressBarMaximum))
                                {
                                    this.canceled = true;
                                    return;    // Quit the loop. 
                                }
                            }
                        }
                    }
                }
            }

            //generate the main preview user interface element of scanned result after all pages are rendered
            GenerateMainPageUIElements(renderedImagesFilePaths, previewProgressBar);
            renderedImagesFilePaths.Clear();
        }

        //genrate the pages for preview
        private void GenerateMainPageUIElements(List<string> renderedImagesFilePaths, ProgressBar previewProgressBar)
        {
            generatedImagesForPreview = new List<Image>();

            renderedImagesFilePaths.ForEach(ImagePath =>
            {
                // Check if the ProgressBar has been Canceled by the user. 
                if (previewProgressBar.ReturnProgress(_progressBarValue, _progressBarMaximum))
                {
                    this.canceled = true;
                    // The return leaves only this lambda, so ForEach goes on to the next path.
                    // Later pages can still be added after a cancel.
                    return;    // Skip this page. 
                }
                // IndexOf gives the page index here only because each path holds a distinct page
                // number.
                int currentPage = renderedImagesFilePaths.IndexOf(ImagePath);

                System.Windows.Forms.Application.DoEvents();

                Image img = new Image();
                img.Source = LoadBitmapImage(ImagePath);
                generatedImagesForPreview.Add(img);

                //first page will be initially selected in preview
                if (currentPage == 0)
                {
                    MainPreviewImage.Source = img.Source;
                }

                // Check if the ProgressBar has been Canceled by the user. 
                if (previewProgressBar.ReturnProgress(_progressBarValue++, _progressBarMaximum))
                {
                    this.canceled = true;
                    return;    // Skip this page. 
                }
            });
        }

        //render every pdf page at a small size into temporary thumbnail images, each with an image of its page number
        public void RenderThumbnailImagesFromPDF(string FilePathToPDF, ProgressBar previewProgressBar)
        {
            List<string> renderedThumbnailImageFilePaths = new List<string>();

            using (FileStream fileStream = new FileStream(FilePathToPDF, FileMode.Open))
            {
                EngineSettings RenderingEngineSettings = new EngineSettings
                {
                    ResourceSizeLimit = 10 * 1024 * 1024 / 5, // 2mb resource size limit
                    MemoryAllocationMode = MemoryAllocationMode.MemoryMappedFiles // memory mapped (disk) files
                };
                using (Apitron.PDF.Rasterizer.Document fixedDocument = new Apitron.PDF.Rasterizer.Document(fileStream, RenderingEngineSettings))
                {
                    ThumbnailPageData = new PDFPageData();

                    RenderingSettings apiRenderingSettings = new RenderingSettings();

                    //Generate thumbnail images
                    using (Pen p = new Pen(Color.Black, 3))
                    {
                        for (int i = 0; i < fixedDocument.Pages.Count(); i++)
                        {
                            System.Windows.Forms.Application.DoEvents();

                            //PROGRESSBAR - Check if the ProgressBar has been Canceled by the user. 
                            if (previewProgressBar.ReturnProgress(_progressBarValue, _progressBarMaximum))
                            {
                                this.canceled = true;
                                return;    // Quit the loop. 
                            }

                            var page = fixedDocument.Pages[i];
                            // Thumbnails are rendered at 0.3 of the page size. For example, a
                            // 612x792 page gives a 184x238 bitmap.
                            using (Bitmap bitmap = fixedDocument.Pages[i].Render(
                                                        Convert.ToInt32(page.Width * 0.3),
                                                        Convert.ToInt32(page.Height * 0.3),
                                                        apiRenderingSettings))
                            {
                                //store page size relative to entire scroll view of thumbnail images
                                ThumbnailPageData.AddPageDimension(bitmap.Height + 39.035, bitmap.Width, (i + 1));

                                //draw the border around each page image
                                using (Graphics g = Graphics.FromImage(bitmap))
                                {
                                    g.DrawRectangle(p, 0, 0, bitmap.Width, bitmap.Height);
                                    g.DrawImage(bitmap, 0, 0);
                                }

                                //temporarily save the generated images into the temp folder
                                string tempFileToSavePath = Path.Combine(Path.GetTempPath(), string.Format("ThumbnailScanPreview-{0}.{1}", i, this._renderedImageFileType));
                                renderedThumbnailImageFilePaths.Add(tempFileToSavePath);
                                bitmap.Save(tempFileToSavePath, this._renderedImageFileFormat);

                                // Check if the ProgressBar has been Canceled by the user. 
                                if (previewProgressBar.ReturnProgress(_progressBarValue++, _progressBarMaximum))
                                {
                                    this.canceled = true;
                                    return;    // Quit the loop. 
                                }
                            }

                            using (var emptyBm = new Bitmap(1, 1))
                            using (var gfx = Graphics.FromImage(emptyBm))
                            using (var font = new Font("Times", 12))
                            {
                                var measure = gfx.MeasureString((i + 1).ToString(), font);

                                using (var pageNumTxt = new Bitmap((int)measure.Width, (int)measure.Height))
                                {
                                    Graphics graphics = Graphics.FromImage(pageNumTxt);
                                    graphics.Clear(System.Drawing.Color.Transparent);

                                    Brush brush = new SolidBrush(System.Drawing.Color.Black);
                                    PointF pointF = new PointF(0f, 0f);
                                    graphics.DrawString((i + 1).ToString(), font, brush, pointF);
                                    graphics.Save();

                                    // The number image is saved as its own file so that
                                    // GenerateThumbnailPageUIElements can stack it beneath the
                                    // thumbnail.
                                    pageNumTxt.Save(Path.Combine(Path.GetTempPath(), string.Format("ThumbnailPageNum-{0}.{1}", i, this._renderedImageFileFormat)), this._renderedImageFileFormat);
                                }
                            }

                            // Check if the ProgressBar has been Canceled by the user. 
                            if (previewProgressBar.ReturnProgress(_progressBarValue++, _progressBarMaximum))
                            {
                                this.canceled = true;
                                return;    // Quit the loop. 
                            }
                        }
                    }
                }
            }

            //generate the thumbnail user interface element of scanned result after all pages are rendered
            GenerateThumbnailPageUIElements(renderedThumbnailImageFilePaths, previewProgressBar);
            renderedThumbnailImageFilePaths.Clear();
        }

        //genrate the thumbnails for preview
        private void GenerateThumbnailPageUIElements(List<string> renderedThumbnailImagesFilePaths, ProgressBar previewProgressBar)
        {
            renderedThumbnailImagesFilePaths.ForEach(ImagePath =>
            {
                // Check if the ProgressBar has been Canceled by the user. 
                if (previewProgressBar.ReturnProgress(_progressBarValue, _progressBarMaximum))
                {
                    // The return leaves only this lambda, so ForEach goes on to the next path.
                    return;    // Skip this page. 
                }

                int currentPage = renderedThumbnailImagesFilePaths.IndexOf(ImagePath);

                System.Windows.Forms.Application.DoEvents();

                Image img = new Image();
                img.Source = LoadBitmapImage(ImagePath);
                Border border = new Border();
                border.Child = img;
                border.BorderThickness = new Thickness(10);

                //we need to know which image is selected at anytime to perform certain preview and thumbnail operations
                if (currentPage == this.CurrentPage)
                {
                    //the thumbnail for the selected preview image will be named differently and will have thumbnail border different 
                    //from all other thumbnails
                    img.Name = string.Format("SelectedThumbnail_{0}", currentPage);
                    border.BorderBrush = Brushes.DodgerBlue;
                }
                else
                {
                    //img. name will allow us to call the sender object in event handlers that get specific images clicked or moused
                    img.Name = string.Format("Thumbnail_{0}", currentPage);

                    //unselected thumbnails start with a transparent border
                    border.BorderBrush = Brushes.Transparent;
                }

                //event handler for hover state of thumbnail images
                img.IsMouseDirectlyOverChanged += Thumbstackimage_IsMouseDirectlyOverChanged;

                //event handlers for cursor settings of the thumbnail images - necessary to implement different effects on the different visual elemnts
                //of the thumbnail image
                img.MouseEnter += (s, e) => { Mouse.OverrideCursor = Cursors.Hand; };
                img.MouseLeave += (s, e) => { Mouse.OverrideCursor = null; };

                //add the current image into the thumbnails stackpanel
                ThumbnailStackPanel.Children.Add(border);

                //PROGRESSBAR - Check if the ProgressBar has been Canceled by the user. 
                if (previewProgressBar.ReturnProgress(_progressBarValue++, _progressBarMaximum))
                {
                    this.canceled = true;
                    return;    // Skip this page. 
                }

                // This path must use the same format argument as the save in
                // RenderThumbnailImagesFromPDF and the delete in FreeResources, or the file will
                // not be found.
                BitmapImage pageNumTxtBitMap = LoadBitmapImage(Path.Combine(Path.GetTempPath(), string.Format("ThumbnailPageNum-{0}.{1}", currentPage, this._renderedImageFileFormat)));
                Image pageNumTxt = new Image();
                pageNumTxt.Source = pageNumTxtBitMap;

                ThumbnailStackPanel.Children.Add(pageNumTxt);

                // Check if the ProgressBar has been Canceled by the user. 
                if (previewProgressBar.ReturnProgress(_progressBarValue++, _progressBarMaximum))
                {
                    this.canceled = true;
                    return;    // Skip this page. 
                }
            });
        }

        //check if text entered into preview page index textbox is a numeric character
        public bool IsValidNumericalEntry(string EnteredText)
        {
            // This accepts only positive integers without leading zeros. An empty string, "0", a
            // sign or spaces all fail, so int.Parse in the handlers is never reached with them.
            Regex regex = new Regex("^[1-9]\\d*$");
            return regex.IsMatch(EnteredText);
        }

        //load a selected image into the main preview based on a clicked thumbnail
        //the selected image will also be identified in the thumbnails stackpanel
        public void LoadSelectedPage(Point SelectedThumbnailPosistion)
        {
            //store last selected thumbnail
            _previousSelectedThumbPage = this._selectedThumbPage;

            // This is reset to 0 so that the first pass of the loop tests page 1. The value is
            // 1-based from here on, and callers subtract 1 to get a CurrentPage index.
            _selectedThumbPage = 0;
            do
            {
                var top = SelectedThumbnailPosistion.Y;
                _selectedThumbPage++;

                // Pages are walked in order, adding each stored height until the running sum
                // reaches the click's Y. For example, with heights 300, 300 and 300, a click at
                // Y=450 stops at page 2. A click below the last page stops at the final page,
                // because the count check ends the loop.
                if (top <= ThumbnailPageData.PageSize.Take(_selectedThumbPage).Sum(x => x.HeightThis)
                    || _selectedThumbPage >= ThumbnailPageData.PageSize.Count)
                {
                    //sum of heights of rows for a specific range of pages meets or exceeds the y-axis of our mouse position
                    //this will allow us to determine where the click event happend on what page of the scan result

                    //Stop adding rows, continue to next section of the code
                    break;
                }
            } while (true);

            // Nothing changes while rendering is still running, or when the click lands on the
            // page already shown. Skipping the second case also stops the same border from being
            // cleared and then set again.
            if (!(IsLoading) && (this.CurrentPage != this._selectedThumbPage - 1))
            {
                //make previous selected thumbnail border transparent, make new one selected
                MakeBorderTransparent(_previousSelectedThumbPage - 1);
                MakeBorderSelected(_selectedThumbPage - 1);

                //current page loaded and thumbnails updated
                this.CurrentPage = _selectedThumbPage - 1;
                MainPreviewImage.Source = generatedImagesForPreview[this.CurrentPage].Source;

                //update the page index textbox
                CurrentPageIndex.Text = (this.CurrentPage + 1).ToString();

                //reset to top of main preview scroll viewer
                MainScrView.ScrollToTop();
            }
        }

        //make border of a given thumbnail transparent
        private void MakeBorderTransparent(int PageNumber)
        {
            //thumbnail consists of a image within a border and then an image of the page number below, so we are doubling the page number index to access the thumbnail border
            Border thumbnailBorder = ThumbnailStackPanel.Children[PageNumber * 2] as Border;
            thumbnailBorder.BorderBrush = Brushes.Transparent;

            //image containing the actual rendered page is the child of the thumbnail border, rename it to thumbnail and
            //appended with the page number so that the IsMouseOverChanged event handler described in thumstackimage_IsMousOverChanged
            //does work on this image
            Image thumbnail = thumbnailBorder.Child as Image;
            thumbnail.Name = string.Format("Thumbnail_{0}", PageNumber);
        }

        //make border of a given thumbnail selected
        private void MakeBorderSelected(int PageNumber)
        {
            //thumbnail consists of a image within a border and then an image of the page number below, so we are doubling the page number index to access the thumbnail border
            Border thumbnailBorder = ThumbnailStackPanel.Children[PageNumber * 2] as Border;
            thumbnailBorder.BorderBrush = Brushes.DodgerBlue;

            //image containing the actual rendered page is the child of the thumbnail border, rename it to SelectedThumbnail and
            //appended with the page number so that the IsMouseOverChanged event handler described in thumstackimage_IsMousOverChanged
            //does NOT work on this image
            Image thumbnail = thumbnailBorder.Child as Image;
            // The "SelectedThumbnail" prefix is what the hover handler uses to leave the selected
            // border alone.
            thumbnail.Name = string.Format("SelectedThumbnail_{0}", PageNumber);
        }

        //free all resources associated with this form for complete cleanup
        public void FreeResources()
        {
            //clear bitmap bits
            ThumbnailStackPanel.Children.OfType<BitmapImage>().ToList().ForEach(x => x.StreamSource = null);
            ThumbnailStackPanel.Children.Clear();

            //delete all images generated for preview and thumbnail in temporary folder as they are loaded into thr bitmap
            for (int i = 0; i < PDFPages; i++)
            {
                try
                {
                    File.Delete(Path.Combine(Path.GetTempPath(), string.Format("ScanPreview-{0}.{1}", i, this._renderedImageFileType)));
                    File.Delete(Path.Combine(Path.GetTempPath(), string.Format("ThumbnailScanPreview-{0}.{1}", i, this._renderedImageFileType)));
                    File.Delete(Path.Combine(Path.GetTempPath(), string.Format("ThumbnailPageNum-{0}.{1}", i, this._renderedImageFileFormat)));
                }
                catch (Exception) { }   //file could not be deleted
            }

            ThumbnailPageData.PageSize.Clear();
            generatedImagesForPreview.Clear();
        }

        private void Grid_MouseActivity(object sender, MouseButtonEventArgs e)
        {
            if ((e.ChangedButton == MouseButton.Left) && e.ButtonState == MouseButtonState.Pressed)
            {
                //only clicks left of the main preview, on the thumbnails, select a page
                if (Mouse.GetPosition(MainScrView).X < 0)
                {
                    //get the cursor position relative to the thumbnails
                    Point selectedThumbnailPosistion = Mouse.GetPosition(ThumbnailStackPanel);

                    //load the selected page based on the position clicked
                    LoadSelectedPage(selectedThumbnailPosistion);
                }
            }
        }

        private void Thumbstackimage_IsMouseDirectlyOverChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var image = sender as Image;
            var border = image.Parent as Border;

            //make sure the image hovered over is not a selected page as this thumbnail's border will not change colors
            if (!(image.Name.Contains("SelectedThumbnail")) && image.IsMouseDirectlyOver)
            {
                if (border.BorderBrush != Brushes.DarkTurquoise)
                {
                    border.BorderBrush = Brushes.DarkTurquoise;
                }
            }
            else if (!(image.Name.Contains("SelectedThumbnail")) && !(image.IsMouseDirectlyOver))
            {
                //this is necessary to not change the users selection of their thumbnail to transparent brush
                if (border.BorderBrush == Brushes.DarkTurquoise)
                {
                    border.BorderBrush = Brushes.Transparent;
                }
            }
        }

        private void btnNext_Click(object sender, RoutedEventArgs e)
        {
            if (!(IsLoading))
            {
                //ensure the last page is never exceedingly loaded
                if (CurrentPage < (PDFPages - 1))
                {
                    //make current thumbnail -> border transparent
                    MakeBorderTransparent(CurrentPage);

                    //increment the current (0-based) page index and the selected thumbnail page and make thumbnail border selected
                    CurrentPage++;
                    // _selectedThumbPage is kept 1-based and in step with CurrentPage, so the next
                    // thumbnail click clears the right border.
                    _selectedThumbPage = CurrentPage + 1;
                    MakeBorderSelected(CurrentPage);

                    //scroll to the y-position of next thumbnail page
                    ThumbnailScrView.ScrollToVerticalOffset(
                        ThumbnailPageData.PageSize.Take(CurrentPage - 1).Sum(x => x.HeightThis)
                    );

                    //rest scroll bar of main page preview
                    MainScrView.ScrollToTop();

                    MainPreviewImage.Source = generatedImagesForPreview[CurrentPage].Source;
                    CurrentPageIndex.Text = (CurrentPage + 1).ToString();
                }
            }
        }

        private void btnPrevious_Click(object sender, RoutedEventArgs e)
        {
            if (!(IsLoading))
            {
                //ensure the first page is never exceedingly loaded
                if (CurrentPage > 0)
                {
                    //make current thumbnail -> border transparent
                    MakeBorderTransparent(CurrentPage);

                    //decrement the current (0-based) page index and the selected thumbnail page and make thumbnail border selected
                    CurrentPage--;
                    _selectedThumbPage = CurrentPage + 1;
                    MakeBorderSelected(CurrentPage);

                    //scroll to the y-position of previous thumbnail page
                    ThumbnailScrView.ScrollToVerticalOffset(
                        ThumbnailPageData.PageSize.Take(CurrentPage - 1).Sum(x => x.HeightThis)
                    );

                    //rest scroll bar of main page preview
                    MainScrView.ScrollToTop();

                    MainPreviewImage.Source = generatedImagesForPreview[CurrentPage].Source;
                    CurrentPageIndex.Text = (CurrentPage + 1).ToString();
                }
            }
        }

        //verify the entered page index is actually numeric, does not exceed the total number of pages etc.
        private void CurrentPageIndex_LostFocus(object sender, RoutedEventArgs e)
        {
            if (!(IsLoading) && (IsValidNumericalEntry(CurrentPageIndex.Text)))
            {
                // The entry is ignored when it already names the current page or is above the page
                // count. The regex has already ruled out values below 1.
                int enteredPage;
                if (int.TryParse(CurrentPageIndex.Text, out enteredPage) && (CurrentPage + 1) != enteredPage
                    && (enteredPage <= PDFPages))
                {
                    //make current thumbnail -> border transparent
                    MakeBorderTransparent(CurrentPage);

                    //set the current (0-based) page index and the selected thumbnail page and make thumbnail border selected
                    CurrentPage = int.Parse(CurrentPageIndex.Text) - 1;
                    _selectedThumbPage = CurrentPage + 1;
                    MakeBorderSelected(CurrentPage);

                    //scroll to the y-position of the entered thumbnail page
                    ThumbnailScrView.ScrollToVerticalOffset(
                        ThumbnailPageData.PageSize.Take(CurrentPage - 1).Sum(x => x.HeightThis)
                    );

                    //rest scroll bar of main page preview
                    MainScrView.ScrollToTop();

                    MainPreviewImage.Source = generatedImagesForPreview[CurrentPage].Source;
                }
                else
                {
                    //return textbox value to whatever the current page index is
                    CurrentPageIndex.Text = (CurrentPage + 1).ToString();
                }
            }
            else
            {
                //return textbox value to whatever the current page index is
                CurrentPageIndex.Text = (CurrentPage + 1).ToString();
            }
        }

        //verify the entered page index is actually numeric, does not exceed the total number of pages etc.
        private void CurrentPageIndex_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return || e.Key == Key.Return)
            {
                if (!(IsLoading) && (IsValidNumericalEntry(CurrentPageIndex.Text)))
                {
                    int enteredPage;
                    if (int.TryParse(CurrentPageIndex.Text, out enteredPage) && (CurrentPage + 1) != enteredPage
                        && (enteredPage <= PDFPages))
                    {
                        //make current thumbnail -> border transparent
                        MakeBorderTransparent(CurrentPage);

                        //set the current (0-based) page index and the selected thumbnail page and make thumbnail border selected
                        CurrentPage = int.Parse(CurrentPageIndex.Text) - 1;
                        _selectedThumbPage = CurrentPage + 1;
                        MakeBorderSelected(CurrentPage);

                        //scroll to the y-position of the entered thumbnail page
                        ThumbnailScrView.ScrollToVerticalOffset(
                            ThumbnailPageData.PageSize.Take(CurrentPage - 1).Sum(x => x.HeightThis)
                        );

                        //rest scroll bar of main page preview
                        MainScrView.ScrollToTop();

                        MainPreviewImage.Source = generatedImagesForPreview[CurrentPage].Source;
                    }
                    else
                    {
                        //return textbox value to whatever the current page index is
                        CurrentPageIndex.Text = (CurrentPage + 1).ToString();
                    }
                }
                else
                {
                    //return textbox value to whatever the current page index is
                    CurrentPageIndex.Text = (CurrentPage + 1).ToString();
                }
            }
        }

        private void BtnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.canceled = true;
            this.Close();
        }

        private void BtnRescan_Click(object sender, RoutedEventArgs e)
        {
            this.rescan = true;
            this.Close();
        }

        private void BtnAccept_Click(object sender, RoutedEventArgs e)
        {
            this.btnOKClicked = true;
            this.Close();
        }

        private void Window_Closing(object sender, CancelEventArgs e)
        {
            // Closing without Accept or Rescan, including through the title bar, counts as a
            // cancel. The three public flags report the outcome to the caller.
            if (!btnOKClicked && !rescan)
            {
                this.canceled = true;
            }
        }
    }
}
