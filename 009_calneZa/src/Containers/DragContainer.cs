/*
 * A bordered box laid over a PDF page on a WPF Canvas that can be dragged and resized; it wraps a
 * DragControl child holding the contact or merge-field selection. On each mouse move it picks an
 * anchor from the pointer's distance to the right edge. It then moves or resizes the box inside
 * the size of page PageNum taken from PDFPageData. Left press captures the mouse and records the
 * start point; left release reports the gesture to the owner's handlers and releases capture.
 * Delete and duplicate go through owner handlers, Source-type boxes are removed when clicked, and
 * preview modes turn editing off.
 */
using calneZa.Controls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace calneZa.Containers
{
    public class DragContainer : Border, IDisposable
    {
        /// <summary>
        /// ARGB color with alpha 204 of 255, so the page under the box stays partly visible.
        /// </summary>
        private SolidColorBrush backgroundBrush = new SolidColorBrush(Color.FromArgb(204, 253, 255, 181));
        /// <summary>
        /// Pointer position on MainCanvas at left press. MovedEventTrigger compares it with the
        /// release position to decide whether MoveHandler fires.
        /// </summary>
        private Point gestureStartInCanvas;

        #region Properties
        List<ESignContact> ComboBoxContents { get; set; }
        RoutedEventHandler DuplicateHandler { get; set; }
        RoutedEventHandler DeleteHandler { get; set; }
        RoutedEventHandler MoveHandler { get; set; }
        RoutedEventHandler ResizeHandler { get; set; }

        public DraggableType Type { get; private set; }
        Canvas MainCanvas { get; set; }
        /// <summary>
        /// Holds the DragControl child, not a WPF Canvas. Because this name hides the Canvas type,
        /// the static canvas calls below spell out System.Windows.Controls.Canvas.
        /// </summary>
        DragControl Canvas { get; set; }

        ResizeParameters ResizeParameters { get; set; }

        public DragParameters DragParemeters { get; set; }

        /// <summary>
        /// Set true by a delete request before DeleteHandler runs. EnableFocusedState skips boxes
        /// marked deleted when it resets borders.
        /// </summary>
        public bool Deleted { get; private set; }
        /// <summary>
        /// True only while DuplicateHandler is running, and false again once it returns.
        /// </summary>
        public bool Duplicating { get; private set; }

        private SolidColorBrush BackgroundBrush
        {
            get { return backgroundBrush; }
            set { backgroundBrush = value; }
        }

        public string ContactEmail
        {
            get
            {
                // Template and template-preview modes return fixed placeholder text. Other modes
                // require the child's SelectedItem to be an ESignContact, otherwise the cast or
                // the member access throws; ContactName, FirstName and LastName follow the same
                // rule.
                return Mode == ESignControlMode.Template || Mode == ESignControlMode.TemplatePreview ?
                    "TemplateEmail" : ((ESignContact)Canvas.SelectedItem).email;
            }
        }

        public string ContactName
        {
            get
            {
                return Mode == ESignControlMode.Template || Mode == ESignControlMode.TemplatePreview ?
                    "TemplateName" : ((ESignContact)Canvas.SelectedItem).fullName;
            }
        }

        public string FirstName
        {
            get
            {
                return Mode == ESignControlMode.Template || Mode == ESignControlMode.TemplatePreview ?
                    "TemplateFirstName" : ((ESignContact)Canvas.SelectedItem).firstName;
            }
        }

        public string LastName
        {
            get
            {
                return Mode == ESignControlMode.Template || Mode == ESignControlMode.TemplatePreview ?
                    "TemplateLastName" : ((ESignContact)Canvas.SelectedItem).lastName;
            }
        }

        public ESignContact EncapsulatedContact
        {
            // Unlike the name and email properties, this casts in every mode, so it needs an
            // ESignContact selected even in template modes.
            get { return (ESignContact)Canvas.SelectedItem; }
        }

        PDFPageData PageData { get; set; }

        /// <summary>
        /// Floor for resizing: the resize methods ignore pointer positions that would make a side
        /// 12 or less.
        /// </summary>
        public static double MinimumWidth { get { return 12.0; } }
        public static double MinimumHeight { get { return 12.0; } }

        ESignControlMode Mode { get; set; }

        Brush BorderBrushDefault
        {
            // Source boxes get an orange-red border and all other types light gray. This border is
            // restored when another box takes focus or a preview mode is set.
            get { return Type != DraggableType.Source ? Brushes.LightGray : Brushes.OrangeRed; }
        }
        Brush BorderBrushFocused
        {
            get { return Brushes.CornflowerBlue; }
        }

        public object SelectedItem
        {
            get { return Canvas.SelectedItem; }
            set
            {
                // The setter expects a MergeFieldType and throws InvalidCastException for anything
                // else, while the getter returns whatever the child has selected.
                DragControl.SetComboValue(Canvas, (MergeFieldType)value);
            }
        }

        public double CanvasWidth { get { return Canvas.ControlWidth; } }
        public double CanvasHeight { get { return Canvas.ControlHeight; } }

        /// <summary>
        /// Box size is the child's size plus 8 on each axis. MovedEventTrigger uses half of it to
        /// put PlaceHolderCoords at the box centre.
        /// </summary>
        public double CanvasToContainerWidth { get { return CanvasWidth + 8; } }
        public double CanvasToContainerHeight { get { return CanvasHeight + 8; } }
        public bool IsSecondary { get; set; }
        public bool IsEmployee { get; set; }
        public int PageNum { get; set; }
        /// <summary>
        /// Refreshed after each completed drag or resize to the box's centre on MainCanvas.
        /// </summary>
        public Point PlaceHolderCoords { get; set; }

        public string ServiceVersion { get; set; }

        #endregion

        #region Constructor and Init

        public DragContainer(Canvas canvas, PDFPageData pageData, List<ESignContact> contacts, DraggableType type,
            RoutedEventHandler duplicateHandler, RoutedEventHandler deleteHandler,
            RoutedEventHandler moveHandler, RoutedEventHandler resizeHandler, ESignControlMode mode, bool isSecondary,
            bool isEmployee, int PageNum, Point PlaceHolderCoords, string ServiceVersion, String note = "")
            : base()
        {
            // InitializeControl must run first, because it creates the DragControl whose GotFocus
            // event InitializeEventHandlers subscribes to.
            InitializeControl(canvas, pageData, contacts, type, duplicateHandler, deleteHandler, moveHandler, resizeHandler, mode, isSecondary, isEmployee, PageNum, PlaceHolderCoords, ServiceVersion, note);
            InitializeEventHandlers();
        }

        private void InitializeControl(Canvas canvas, PDFPageData pageData, List<ESignContact> contacts, DraggableType type,
            RoutedEventHandler duplicateHandler, RoutedEventHandler deleteHandler,
            RoutedEventHandler moveHandler, RoutedEventHandler resizeHandler, ESignControlMode mode, bool isSecondary,
            bool isEmployee, int pageNum, Point placeHolderCoords, string serviceVersion, String note)
        {
            this.MainCanvas = canvas;
            this.PageData = pageData;
            this.ComboBoxContents = contacts;
            this.Type = type;
            this.Canvas = new DragControl(this.MainCanvas, this.PageData, this.Type, contacts, note);

            this.HorizontalAlignment = HorizontalAlignment.Center;
            this.VerticalAlignment = VerticalAlignment.Center;

            // BorderBrushDefault depends on Type, which is set above.
            this.BorderBrush = BorderBrushDefault;
            this.Background = BackgroundBrush;
            this.BorderThickness = new Thickness(3.0, 3.0, 3.0, 3.0);

            this.Deleted = false;

            this.DuplicateHandler = duplicateHandler;
            this.DeleteHandler = deleteHandler;
            this.MoveHandler = moveHandler;
            this.ResizeHandler = resizeHandler;

            this.ResizeParameters = new ResizeParameters();
            this.DragParemeters = new DragParameters();

            this.Child = Canvas;

            // ChangeMode needs Type and the child already in place, since it enables or disables
            // the DragControl and builds or drops the context menu.
            ChangeMode(mode);
            IsSecondary = isSecondary;
            IsEmployee = isEmployee;
            HorizontalAlignment = HorizontalAlignment.Center;
            PageNum = pageNum;
            PlaceHolderCoords = placeHolderCoords;
            ServiceVersion = serviceVersion;
        }

        private void InitializeEventHandlers()
        {
            this.MouseMove += new MouseEventHandler(DragContainer_MouseMove);
            this.MouseLeave += new MouseEventHandler(DragContainer_MouseLeave);

            this.MouseLeftButtonDown += new MouseButtonEventHandler(DragContainer_MouseLeftButtonDown);
            this.MouseLeftButtonUp += new MouseButtonEventHandler(DragContainer_MouseLeftButtonUp);

            this.MouseRightButtonDown += new MouseButtonEventHandler(DragContainer_MouseRightButtonDown);
            this.MouseRightButtonUp += new MouseButtonEventHandler(DragContainer_MouseRightButtonUp);

            this.Canvas.GotFocus += new RoutedEventHandler(Canvas_GotFocus);
        }

        /// <summary>
        /// Called from Dispose: drops references, marks the box deleted and detaches its mouse
        /// handlers. It does not remove the box from MainCanvas.
        /// </summary>
        private void UninitializeControl()
        {
            this.MainCanvas = null;

            Canvas = null;
            BackgroundBrush = null;

            this.Deleted = true;

            // Mouse.OverrideCursor applies to the whole application, so a resize cursor left by
            // this box would otherwise stay after the box is gone.
            Mouse.OverrideCursor = Cursors.Arrow;

            RemoveEventHandlers();
        }

        private void RemoveEventHandlers()
        {
            // A new delegate for the same method on the same instance compares equal, so -=
            // removes the subscription made in InitializeEventHandlers.
            this.MouseMove -= new MouseEventHandler(DragContainer_MouseMove);

            this.MouseLeave -= new MouseEventHandler(DragContainer_MouseLeave);


            this.MouseLeftButtonDown -= new MouseButtonEventHandler(DragContainer_MouseLeftButtonDown);

            this.MouseLeftButtonUp -= new MouseButtonEventHandler(DragContainer_MouseLeftButtonUp);


            this.MouseRightButtonUp -= new MouseButtonEventHandler(DragContainer_MouseRightButtonUp);


            DeleteHandler = null;
            DuplicateHandler = null;
            MoveHandler = null;
            ResizeHandler = null;

            if (Canvas != null)
                this.Canvas.GotFocus -= new RoutedEventHandler(Canvas_GotFocus);
        }

        /// <summary>
        /// The item names are what RemoveContextMenuItemEventHandler switches on to detach the
        /// matching Click handler.
        /// </summary>
        private ContextMenu CreateRightClickContextMenu()
        {
            ContextMenu ContextMenu = new ContextMenu();

            MenuItem mnuDelete = new MenuItem();
            mnuDelete.Name = "mnuDelete";
            mnuDelete.Header = "Delete";
            mnuDelete.Click += new RoutedEventHandler(DragContainer_DeleteClicked);
            ContextMenu.Items.Add(mnuDelete);

            MenuItem mnuDuplicate = new MenuItem();
            mnuDuplicate.Name = "mnuDuplicate";
            mnuDuplicate.Header = "Duplicate";
            mnuDuplicate.Click += new RoutedEventHandler(DragContainer_DuplicateClicked);
            ContextMenu.Items.Add(mnuDuplicate);

            return ContextMenu;
        }

        #endregion

        #region Anchors and Adjusters

        /// <summary>
        /// Anchors are recomputed only between gestures, so a drag or resize keeps its mode even
        /// when the pointer leaves the edge band mid-gesture.
        /// </summary>
        private void SetAnchorByPosition(Point mousePosInBox)
        {
            if (!DragParemeters.Dragging && !ResizeParameters.Resizing)
            {
                ProcessMouseAnchor(mousePosInBox);
            }
        }

        private void ProcessMouseAnchor(Point mousePosInBox)
        {
            // While the pointer is over the child's combo, the previous AllowDrag and AllowSize
            // flags are kept unchanged.
            if (!Canvas.MouseInCombo)
            {
                CalculateMouseAnchor(mousePosInBox);
            }
        }

        private void CalculateMouseAnchor(Point mousePosInBox)
        {
            // Edge bands are 4 units wide along the right side, and the top band is tested first.
            // For a 100x30 box, (98,2) gives TopRight, (98,28) gives BottomRight and (98,15) gives
            // MiddleRight. A point such as (50,15) gives None, which allows dragging.
            if (ActualWidth - mousePosInBox.X < 4 && mousePosInBox.Y < 4)
            {
                MouseAnchorTopRight();
            }
            else if (ActualWidth - mousePosInBox.X < 4 && ActualHeight - mousePosInBox.Y < 4)
            {
                MouseAnchorBottomRight();
            }
            else if (ActualWidth - mousePosInBox.X < 4 && mousePosInBox.Y >= 4)
            {
                MouseAnchorMiddleRight();
            }
            else
            {
                MouseAnchorNone();
            }
        }

        /// <summary>
        /// Anywhere off the right-edge band the box can be dragged but not resized.
        /// </summary>
        private void MouseAnchorNone()
        {
            ResizeParameters.AllowSize = false;
            DragParemeters.AllowDrag = true;
            Mouse.OverrideCursor = Cursors.Arrow;
        }

        /// <summary>
        /// Each resize anchor turns dragging off, records which edge is held and sets a matching
        /// arrow cursor.
        /// </summary>
        private void MouseAnchorMiddleRight()
        {
            ResizeParameters.AllowSize = true;
            DragParemeters.AllowDrag = false;
            ResizeParameters.SizeAnchor = SizeAnchor.MiddleRight;
            Mouse.OverrideCursor = Cursors.SizeWE;
        }

        private void MouseAnchorBottomRight()
        {
            ResizeParameters.AllowSize = true;
            DragParemeters.AllowDrag = false;
            ResizeParameters.SizeAnchor = SizeAnchor.BottomRight;
            Mouse.OverrideCursor = Cursors.SizeNWSE;
        }

        private void MouseAnchorTopRight()
        {
            ResizeParameters.AllowSize = true;
            DragParemeters.AllowDrag = false;
            ResizeParameters.SizeAnchor = SizeAnchor.TopRight;
            Mouse.OverrideCursor = Cursors.SizeNESW;
        }

        /** Generalized helper methods for Canvas adjustments **/
        private void SetLeftInCanvas(double left, UIElement element = null)
        {
            element = element == null ? this : element;
            System.Windows.Controls.Canvas.SetLeft(this, left);
        }

        private void SetTopInCanvas(double top, UIElement element = null)
        {
            element = element == null ? this : element;
            System.Windows.Controls.Canvas.SetTop(this, top);
        }

        private double GetLeftInCanvas(UIElement element = null)
        {
            // Callers expect the box to already have a Canvas position; Canvas.GetLeft returns NaN
            // when Left was never set.
            return System.Windows.Controls.Canvas.GetLeft(element == null ? this : element);
        }

        private double GetTopInCanvas(UIElement element = null)
        {
            return System.Windows.Controls.Canvas.GetTop(element == null ? this : element);
        }

        /// <summary>
        /// Keeps the box inside the page vertically. With pdfHeight 800 and box height 50, top 780
        /// gives 750 and top -10 gives 0; a box taller than the page ends at 0.
        /// </summary>
        private double AdjustY(double pdfHeight, double top)
        {
            double newTop = top + ActualHeight > pdfHeight ? pdfHeight - ActualHeight : top;
            return newTop > 0 ? newTop : 0;
        }

        /// <summary>
        /// Same clamp horizontally: with pdfWidth 600 and box width 100, left 550 gives 500 and
        /// left -5 gives 0.
        /// </summary>
        private double AdjustX(double pdfWidth, double left)
        {
            double newLeft = left + ActualWidth > pdfWidth ? pdfWidth - ActualWidth : left;
            return newLeft > 0 ? newLeft : 0;
        }

        private void MoveContainer(double top, double left)
        {
            SetTopInCanvas(top);
            SetLeftInCanvas(left);
        }

        /// <summary>
        /// Keeps the gesture on the page. Canvas Y is floored at 0, and a pointer past the page's
        /// right or bottom edge has its in-box coordinate replaced by the current width or height,
        /// so that side stops growing. Example: left 500, pdfWidth 600, in-box X 120 gives 620 &gt;
        /// 600, so X becomes ActualWidth.
        /// </summary>
        private void AdjustPointsOnPage(ref Point mousePosInBox, ref Point mousePosInCanvas,
            double pdfWidth, double pdfHeight, double top, double left)
        {
            mousePosInCanvas.Y = mousePosInCanvas.Y > 0 ? mousePosInCanvas.Y : 0;

            mousePosInBox.X = left + mousePosInBox.X > pdfWidth ? ActualWidth : mousePosInBox.X;
            mousePosInBox.Y = top + mousePosInBox.Y > pdfHeight ? ActualHeight : mousePosInBox.Y;
        }

        private void CalculateResize(Point mousePosInBox, Point mousePosInCanvas)
        {
            if (ResizeParameters.SizeAnchor == SizeAnchor.BottomRight)
                ResizeBottomRight(mousePosInBox);
            else if (ResizeParameters.SizeAnchor == SizeAnchor.MiddleRight)
                ResizeMiddleRight(mousePosInBox);
            else if (ResizeParameters.SizeAnchor == SizeAnchor.TopRight)
                ResizeTopRight(mousePosInBox, mousePosInCanvas);
        }

        /// <summary>
        /// The right edge follows pointer X, while Top moves to the pointer's canvas Y and height
        /// grows by how far above the old top the pointer is. Height 40 with the pointer at box Y
        /// -10 gives height 50. At box Y 30 the height would be 10, not above 12, so height and top
        /// stay.
        /// </summary>
        private void ResizeTopRight(Point mousePosInBox, Point mousePosInCanvas)
        {
            if (mousePosInBox.X > MinimumWidth)
                Width = mousePosInBox.X > MinimumWidth ? mousePosInBox.X : MinimumWidth;
            if ((ActualHeight - mousePosInBox.Y) > MinimumHeight)
            {
                SetTopInCanvas(mousePosInCanvas.Y);
                Height = ActualHeight - mousePosInBox.Y;
            }
        }

        private void ResizeMiddleRight(Point mousePosInBox)
        {
            if (mousePosInBox.X > MinimumWidth)
                Width = mousePosInBox.X > MinimumWidth ? mousePosInBox.X : MinimumWidth;
        }

        /// <summary>
        /// Width and height follow the pointer directly. Values of 12 or less are ignored, so the
        /// box keeps its last size instead of snapping to the minimum; pointer (8,30) keeps the
        /// width and sets height 30.
        /// </summary>
        private void ResizeBottomRight(Point mousePosInBox)
        {
            if (mousePosInBox.X > MinimumWidth)
                Width = mousePosInBox.X > MinimumWidth ? mousePosInBox.X : MinimumWidth;
            if (mousePosInBox.Y > MinimumHeight)
                Height = mousePosInBox.Y;
        }

        #endregion

        #region DragAndResizeProcessing

        private void ProcessResize(ref Point mousePosInBox, ref Point mousePosInCanvas,
    double pdfWidth, double pdfHeight)
        {
            // Runs only after a left press started a resize (Resizing) while on a resize anchor
            // (AllowSize).
            if (ResizeParameters.Resizing && ResizeParameters.AllowSize)
            {
                double top = GetTopInCanvas();
                double left = GetLeftInCanvas();
                AdjustPointsOnPage(ref mousePosInBox, ref mousePosInCanvas, pdfWidth, pdfHeight, top, left);
                CalculateResize(mousePosInBox, mousePosInCanvas);
            }
        }

        /// <summary>
        /// DragPoint is where the box was grabbed, so subtracting it keeps that spot under the
        /// pointer. Grabbed at (10,5) with the pointer at (200,100) gives left 190 and top 95
        /// before clamping to the page.
        /// </summary>
        private void ProcessDrag(Point mousePosInCanvas, double pdfWidth, double pdfHeight)
        {
            if (DragParemeters.Dragging && DragParemeters.AllowDrag)
            {
                double newTop = mousePosInCanvas.Y - DragParemeters.DragPoint.Y;
                double newLeft = mousePosInCanvas.X - DragParemeters.DragPoint.X;
                newLeft = AdjustX(pdfWidth, newLeft);

                newTop = AdjustY(pdfHeight, newTop);
                MoveContainer(newTop, newLeft);
            }
        }

        /// <summary>
        /// Stacks the child vertically once the box is taller than the child's StackedHeight,
        /// otherwise horizontally, then lets the child fit to Width. MouseMove calls this on every
        /// move, whether or not a gesture is under way.
        /// </summary>
        public void AdjustCanvasOrientation()
        {
            if (Height > Canvas.StackedHeight)
                AdjustCanvasVertical();
            else
                AdjustCanvasHorizontal();

            Canvas.AdjustAccordingly(Width);
        }

        private void AdjustCanvasVertical()
        {
            Canvas.Orientation = Orientation.Vertical;
        }

        private void AdjustCanvasHorizontal()
        {
            Canvas.Orientation = Orientation.Horizontal;
        }

        #endregion

        #region Public/Internal Helper Methods
        /// <summary>
        /// The copy shares canvas, page data, contacts, handlers, mode, flags, page number and
        /// PlaceHolderCoords, and gets an empty note with the same Width and Height. It is not
        /// added to MainCanvas or positioned here. Only Field boxes copy the combo value.
        /// </summary>
        public DragContainer CreateDuplicate()
        {
            DragContainer duplicatedControl = new DragContainer(this.MainCanvas, PageData, ComboBoxContents, Type,
                                        DuplicateHandler, DeleteHandler, MoveHandler, ResizeHandler, Mode,
                                        IsSecondary, IsEmployee, PageNum, PlaceHolderCoords, ServiceVersion, "")
            {
                Width = Width,
                Height = Height
            };
            if (Type == DraggableType.Field)
                Canvas.CopyComboValueTo(duplicatedControl.Canvas);

            return duplicatedControl;
        }

        /// <summary>
        /// Takes the same delete path as the menu, with null event args. It marks the box deleted
        /// but does not dispose it.
        /// </summary>
        public void ForceDelete()
        {
            DragContainer_DeleteClicked(this, null);
        }

        public void ChangeMode(ESignControlMode mode)
        {
            Mode = mode;
            // Both preview modes reset the border and disable the child; every other mode enables
            // it. Source boxes are left unchanged either way.
            if (Mode == ESignControlMode.DefaultPreview || Mode == ESignControlMode.TemplatePreview)
            {
                BorderBrush = BorderBrushDefault;
                DisableCanvas();
            }
            else
            {
                EnableCanvas();
            }
        }

        private void EnableCanvas()
        {
            if (Type != DraggableType.Source)
            {
                // A fresh context menu is built on each enable.
                ContextMenu = CreateRightClickContextMenu();
                Canvas.Enable();
            }
        }

        private void DisableCanvas()
        {
            if (Type != DraggableType.Source)
            {
                ReleaseContextMenu();
                Canvas.Disable();
            }
        }

        private void ReleaseContextMenu()
        {
            if (ContextMenu != null)
            {
                // Each item here is one of the MenuItems made in CreateRightClickContextMenu, so
                // the cast in foreach holds.
                foreach (MenuItem mnu in ContextMenu.Items)
                {
                    RemoveContextMenuItemEventHandler(mnu);
                }
                ContextMenu = null;
            }
        }

        private void RemoveContextMenuItemEventHandler(MenuItem menuItem)
        {
            switch (menuItem.Name)
            {
                case "mnuDelete":
                    menuItem.Click -= new RoutedEventHandler(DragContainer_DeleteClicked);
                    break;
                case "mnuDuplicate":
                    menuItem.Click -= new RoutedEventHandler(DragContainer_DuplicateClicked);
                    break;
            }
        }

        private void SetMouseCaptureState(MouseButtonEventArgs e)
        {
            // Dragging wins when both are allowed. If neither is allowed, capture still happens
            // but MouseMove neither moves nor resizes.
            if (DragParemeters.AllowDrag)
                DragParemeters.Dragging = true;
            else if (ResizeParameters.AllowSize)
                ResizeParameters.Resizing = true;
            // DragPoint is recorded for resizes too. MovedEventTrigger compares the canvas start
            // position against the end position to decide whether anything moved.
            DragParemeters.DragPoint = e.GetPosition(this);
            gestureStartInCanvas = e.GetPosition(MainCanvas);
            // Capture keeps MouseMove and MouseLeftButtonUp coming to this box when a fast gesture
            // carries the pointer outside it.
            this.CaptureMouse();
        }

        /// <summary>
        /// The Allow flags are cleared too, so the next MouseMove must recompute the anchor before
        /// another gesture can start.
        /// </summary>
        private void ResetMouseCaptureState(MouseButtonEventArgs e)
        {
            DragParemeters.Dragging = false;
            ResizeParameters.Resizing = false;
            DragParemeters.AllowDrag = false;
            ResizeParameters.AllowSize = false;
            this.ReleaseMouseCapture();
        }

        private void ProcessMoveAndResizeEvents(MouseButtonEventArgs e)
        {
            // At most one of these is true, since SetMouseCaptureState sets only one.
            if (DragParemeters.Dragging)
                MovedEventTrigger(e);
            if (ResizeParameters.Resizing)
                ResizedEventTrigger(e);
        }

        private void ResizedEventTrigger(MouseButtonEventArgs e)
        {
            // ResizeHandler and MoveHandler are invoked without a null check, so movable boxes
            // need both supplied. A resize is reported even if the size did not change. It is then
            // also checked as a move, since a top-right resize shifts Top.
            ResizeHandler.Invoke(this, null);
            MovedEventTrigger(e);
        }

        private void MovedEventTrigger(MouseButtonEventArgs e)
        {
            Point endPosition = e.GetPosition(MainCanvas);
            // Releasing exactly where the press happened skips MoveHandler. With left 40, top 60
            // and a 100x20 child, the box is 108x28, so PlaceHolderCoords is (94,74).
            if (endPosition.X != gestureStartInCanvas.X || endPosition.Y != gestureStartInCanvas.Y)
                MoveHandler.Invoke(this, null);
            PlaceHolderCoords = new Point(GetLeftInCanvas() + CanvasToContainerWidth / 2, GetTopInCanvas() + CanvasToContainerHeight / 2);
        }

        public void EnableFocusedState()
        {
            // Resets every other live box on the same MainCanvas to its default border before this
            // one takes the focus color. ToList snapshots the children before they are changed.
            MainCanvas.Children.OfType<DragContainer>().Where(x => x.Deleted == false).ToList().ForEach(x => x.BorderBrush = x.BorderBrushDefault);

            if (!(Mode == ESignControlMode.DefaultPreview || Mode == ESignControlMode.TemplatePreview))
                BorderBrush = BorderBrushFocused;
        }

        public void Dispose()
        {
            UninitializeControl();
            GC.SuppressFinalize(this);
        }

        #endregion

        #region Event Handlers

        // forward canvas event to handling to general object event
        private void Canvas_GotFocus(object sender, System.Windows.RoutedEventArgs e)
        {
            EnableFocusedState();
        }

        // forward canvas event to handling to general object event
        private void Canvas_ContainerUpdate(object sender, System.Windows.RoutedEventArgs e)
        {
            // MouseMove reads pointer positions from Mouse rather than from its event args, so
            // null args are accepted here.
            DragContainer_MouseMove(sender, null);
        }

        private void DragContainer_MouseMove(object sender, MouseEventArgs e)
        {
            // Only editable, non-Source boxes react to movement.
            if (Type != DraggableType.Source &&
                !(Mode == ESignControlMode.DefaultPreview || Mode == ESignControlMode.TemplatePreview))
            {
                Point mousePosInBox = Mouse.GetPosition(this);
                Point mousePosInCanvas = Mouse.GetPosition(MainCanvas);

                // The page is found by PageNum. With no matching entry, FirstOrDefault yields null
                // and reading Width throws, while the height lookup would return 0. Clamping uses
                // this page's own HeightThis, so positions are treated as relative to the page's
                // top-left.
                double pdfWidth = PageData.PageSize.Where(x => x.PageNum == PageNum).FirstOrDefault().Width;
                double pdfHeight = PageData.PageSize.Where(x => x.PageNum == PageNum).Select(x => x.HeightThis).FirstOrDefault();

                // Order per move: choose the anchor, drag, re-orient the child, then resize.
                // Orientation therefore uses the size left by the previous event.
                SetAnchorByPosition(mousePosInBox);
                ProcessDrag(mousePosInCanvas, pdfWidth, pdfHeight);
                AdjustCanvasOrientation();
                ProcessResize(ref mousePosInBox, ref mousePosInCanvas, pdfWidth, pdfHeight);
            }
        }

        private void DragContainer_MouseRightButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A right press only focuses the box; the menu itself comes from the ContextMenu
            // property.
            EnableFocusedState();
        }

        private void DragContainer_MouseRightButtonUp(object sender, MouseButtonEventArgs e)
        {
            // Outside preview modes, a right click removes a Source box.
            if (Type == DraggableType.Source &&
                !(Mode == ESignControlMode.DefaultPreview || Mode == ESignControlMode.TemplatePreview))
            {
                DragContainer_DeleteClicked(this, null);
            }
        }

        private void DragContainer_DuplicateClicked(object sender, RoutedEventArgs e)
        {
            Duplicating = true;
            if (DuplicateHandler != null)
                DuplicateHandler(this, e);
            Duplicating = false;
        }

        private void DragContainer_DeleteClicked(object sender, RoutedEventArgs e)
        {
            // Deleted is set before the handler runs, so EnableFocusedState calls made in the
            // meantime skip this box. The handler receives this box as sender.
            Deleted = true;
            if (DeleteHandler != null)
                DeleteHandler(this, e);
        }

        private void DragContainer_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            // A Source box is deleted on left release in any mode, including previews, unlike the
            // right-button path.
            if (Type != DraggableType.Source &&
                !(Mode == ESignControlMode.DefaultPreview || Mode == ESignControlMode.TemplatePreview))
            {
                ProcessMoveAndResizeEvents(e);

                ResetMouseCaptureState(e);
            }
            else if (Type == DraggableType.Source)
                DragContainer_DeleteClicked(this, null);
        }

        private void DragContainer_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // A press on an editable box starts the gesture and focuses it; a Source box is
            // deleted at once.
            if (Type != DraggableType.Source &&
                !(Mode == ESignControlMode.DefaultPreview || Mode == ESignControlMode.TemplatePreview))
            {
                SetMouseCaptureState(e);

                EnableFocusedState();
            }
            else if (Type == DraggableType.Source)
                DragContainer_DeleteClicked(this, null);
        }

        private void DragContainer_MouseLeave(object sender, MouseEventArgs e)
        {
            // The override cursor is application-wide, so leaving the box restores the arrow.
            Mouse.OverrideCursor = Cursors.Arrow;
        }

        #endregion
    }
}
