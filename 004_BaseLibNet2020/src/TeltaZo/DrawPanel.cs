/*
 * Hosts an interactive drawing surface: a docked PanelControl paints by raising Draw, whose
 * handlers pass shapes to DrawArgs.AddShape, which draws each through a ShapeRecord so the
 * recording plots capture its polygons as faces for hit testing. Without useSolid the scene is
 * rendered once into a cached bitmap that is reused until ResetBuffer or Refresh discards it; with
 * useSolid a RecordingPlotGL redraws on every paint and, when canRotate, fits and rotates the
 * scene around a centre measured by PlotNoDraw dry runs. The mouse handlers share pressedButton,
 * mouseStart and mouseDelta: left drag or click selects and raises SelectedChanged, right drag
 * pans and is folded into transform on release, middle drag rotates, the wheel zooms about the
 * cursor and a double click resets. Each paint with Draw handlers first clears every record's
 * shape, so records for shapes not re-added during that paint are removed.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Plot2013;

namespace TeltaZo
{
	/// <summary>
	/// A panel for drawing using the Plot class.
	/// </summary>
	public class DrawPanel : DevExpress.XtraEditors.XtraUserControl
	{
		System.Drawing.Color			backColor;									// background color
		/// <summary>
		/// Cached rendering for the non-solid path; null means the next paint draws all shapes into
		/// a new bitmap the size of the panel.
		/// </summary>
		Bitmap							buffer;										// the bitmap for double buffering
		/// <summary>
		/// Pan and zoom accumulated from committed right drags and wheel steps; Reset replaces it
		/// with identity.
		/// </summary>
		Transform2d						transform;									// a transformation to apply to the drawing
		/// <summary>
		/// Button from the last press on an unlocked view, set back to None on release. DrawShapes
		/// and RecordingPlotGL check for Right to apply the pending pan offset.
		/// </summary>
		System.Windows.Forms.MouseButtons  pressedButton;
		/// <summary>
		/// True from a press until the drag exceeds 10 pixels on either axis; a left release while
		/// still true selects the shape under the cursor.
		/// </summary>
		bool							isClick;
		/// <summary>
		/// Press position in panel pixels; non-null only while a drag is in progress.
		/// </summary>
		System.Drawing.Point			? mouseStart;
		/// <summary>
		/// Offset of the current drag from mouseStart in screen pixels with y pointing down, which
		/// is why plot translations negate its Y part.
		/// </summary>
		System.Drawing.Point			mouseDelta;
		public class SelectedChangedArgs : EventArgs
		{
			/// <summary>
			/// Filled on a left release with the shapes of the selected records, null records
			/// removed.
			/// </summary>
			public System.Collections.Generic.List<Plot.IShape>	selected;
		}
		public delegate void SelectedChangedDelegate(System.Object sender, SelectedChangedArgs e);

		public class DrawArgs : EventArgs
		{
			/// <summary>
			/// Set by the panel so AddShape can reach its shape records.
			/// </summary>
			internal DrawPanel							owner;
			public Plot									plot;
			public int									width;
			public int									height;

			/// <summary>
			/// Add IShape to current list of drawn shapes.
			/// </summary>
			/// <param name="shape"></param>
			public void AddShape (Plot.IShape shape)
			{
				// An invisible shape is skipped together with all its children, since the return
				// comes before the recursion.
				if (!shape.visible)
					return;
				// Records are keyed by shape name: a second shape with the same name replaces the
				// first in the existing record, and that record's faces are cleared again when it
				// is drawn, so only the last one stays hit-testable.
				if (!owner.shapes.ContainsKey (shape.name))
					owner.shapes.Add(shape.name, new ShapeRecord() { owner=owner, shape=shape });
				else
					owner.shapes[shape.name].shape = shape;
				// Drawing through the record lets a recording plot attach the polygons it emits to
				// this shape.
				owner.shapes[shape.name].Draw(this);
				foreach (Plot.IShape child in shape.children)
					AddShape(child);
			}
		}
		public delegate void DrawEvent		 (System.Object sender, DrawArgs e);

		public class AfterDrawArgs : EventArgs
		{
			internal DrawPanel			owner;
			public Plot					plot;
			public int					width;
			public int					height;
		}
		public delegate void AfterDrawEvent		 (System.Object sender, AfterDrawArgs e);

		/// <summary>
		/// Extents reported by the plot of the last full draw; a middle press starts rotation only
		/// once both are non-null.
		/// </summary>
		Point3d										  drawMin;
		Point3d										  drawMax;
		/// <summary>
		/// Centre of rotation in plot space; while null, rotateTransf is identity and the solid
		/// rotating path measures it from the drawing.
		/// </summary>
		Point3d										  rotationCenter;
		/// <summary>
		/// Angles captured at a middle press; non-null only during that drag, and OnPanelMouseMove
		/// rotates only while they are set.
		/// </summary>
		Angle										  startElevation;
		Angle										  startAzimuth;
		/// <summary>
		/// Interactive rotation added on top of the angles derived from viewPoint.
		/// </summary>
		Angle										  elevation;
		Angle										  azimuth;
		bool									fastMoveEnabled;
		System.Drawing.Drawing2D.SmoothingMode		smoothing;
		public Point3d								pivot;
		bool										solid;
		bool										locked;
		bool										interacting;
		/// <summary>
		/// Depth range handed to each RecordingPlotGL.
		/// </summary>
		public double								zMin;
		public double								zMax;
		/// <summary>
		/// View direction; the viewPoint setter stores it only when rotation is off.
		/// </summary>
		Point3d										viewPointValue;
		bool										selectEnabled;
		bool										rotateEnabled;
		/// <summary>
		/// Panel size when lastRect was set; the last property discards lastRect once the size
		/// differs.
		/// </summary>
		System.Drawing.Size							lastSize;
		/// <summary>
		/// Fitted extents of the rotated scene, cached for the solid rotating path.
		/// </summary>
		DRect										lastRect;
		System.ComponentModel.IContainer			components;
		DevExpress.XtraEditors.PanelControl			panel;
		public DrawPanel ()
		{
			backColor	= Color.White;
			transform	= new Transform2d ();
			shapes = new System.Collections.Generic.Dictionary<string, ShapeRecord> ();
			selection = new System.Collections.Generic.List<ShapeRecord> ();
			elevation = new Angle(0.0,Angle.Deg);
			azimuth = new Angle( 0.0, Angle.Deg );
			smoothing			= System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			zMin			= 0.0;
			zMax			= 0.0;
			viewPointValue			= new Point3d (0, 0, 0);
			InitializeComponent ();

			// The control's own double buffering is off because the non-solid path caches its
			// image in buffer; DrawShapes turns it on for the solid path.
			this.DoubleBuffered = false;
			this.SetStyle (ControlStyles.ResizeRedraw, true);
			panel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			panel.BackColor = backColor;
			// The wheel handler is attached here, not in InitializeComponent with the other panel
			// handlers.
			panel.MouseWheel	+= new MouseEventHandler (OnPanelMouseWheel);
		}
		#region properties
		/// <summary>
		/// Move the drawn image instead of redrawing it while panning.
		/// </summary>
		public bool fastMove 
		{
			get {return fastMoveEnabled;}
			set {fastMoveEnabled=value;}
		}
		/// <summary>
		/// Smoothing mode (default: SmoothingMode.AntiAlias)
		/// </summary>
		public System.Drawing.Drawing2D.SmoothingMode	smoothingMode
		{
			get {return smoothing;}
			set {smoothing = value;}
		}
		/// <summary>
		/// Set border style.
		/// </summary>
		public DevExpress.XtraEditors.Controls.BorderStyles		 BorderStyle
		{
			get {return panel.BorderStyle;}
			set {panel.BorderStyle= value;}
		}
		/// <summary>
		/// Use hardware acceleration.
		/// </summary>
		public bool								useSolid
		{
			get {return solid;}
			set {solid = value;}
		}
		/// <summary>
		/// Lock 3D manipulation.
		/// </summary>
		public bool								lockView
		{
			// Checked at each press, release and wheel step; the cursor reflects it only as set in
			// OnLoad.
			get {return locked;}
			set {locked = value;}
		}
		/// <summary>
		/// The transformation applied to the shapes.
		/// </summary>
		public Transform2d						transf
		{
			get {return transform;}
		}
		/// <summary>
		/// In between BeginUserInteracting and EndUserInteracting events.
		/// </summary>
		public bool								userInteracting
		{
			// True from a right press, or a middle press that starts rotation, until release;
			// while true ShapeRecord.Draw records no faces.
			get {return interacting;}
			private set {interacting=value;}
		}
		/// <summary>
		/// Auto center the rotation with the middle button (follows useSolid).
		/// </summary>
		public bool								autoCentrate
		{
			// Reads useSolid; the setter discards its value, so middle-button rotation depends on
			// useSolid alone.
			get {return useSolid;}
			set {}
		}
		/// <summary>
		/// The current view.
		/// </summary>
		public Point3d							viewPoint
		{
			get {return viewPointValue;}
			set 
			{
				// A null or null-valued point leaves the view unchanged.
				if (value == null || value.isNull)
					return;
				// Clearing lastRect makes the solid path refit the scene for the new view.
				lastRect = null;
				Angle										azimuthAngle = null;
				Angle										elevationAngle = null;
				value.GetAngles (ref azimuthAngle, ref elevationAngle);

				// Without rotation the point is stored as is; with rotation it becomes azimuth and
				// elevation while viewPointValue keeps its old value, and clearing the start
				// angles stops rotation for any drag in progress.
				if(!canRotate)
				{
					viewPointValue = value;
				}
				else
				{
					startElevation = startAzimuth = null; // remove included angles
					elevation = elevationAngle;		// assign angles to rotation
					azimuth = azimuthAngle;
				}
				// Reset also discards pan and zoom and repaints.
				Reset ();
			}
		}
		/// <summary>
		/// Enable shape selection.
		/// </summary>
		public bool								canSelect
		{
			get {return selectEnabled;}
			set {selectEnabled=value;}
		}
		/// <summary>
		/// Enable 3D rotation.
		/// </summary>
		public bool								canRotate
		{
			get {return rotateEnabled;}
			set {rotateEnabled=value;}
		}
		/// <summary>
		/// Generic click on pane.
		/// </summary>
		public new event MouseEventHandler		MouseClick
		{
			// These events are forwarded to the inner panel, which fills the control and so
			// receives the mouse input.
			add {panel.MouseClick	+= value;}
			remove {panel.MouseClick	-= value;}
		}
		/// <summary>
		/// Mouse button pressed.
		/// </summary>
		public new event MouseEventHandler		MouseDown
		{
			add {panel.MouseDown	+= value;}
			remove {panel.MouseDown -= value;}
		}
		/// <summary>
		/// Mouse button released.
		/// </summary>
		public new event MouseEventHandler		MouseUp
		{
			add {panel.MouseUp	+= value;}
			remove {panel.MouseUp	-= value;}
		}
		/// <summary>
		/// Mouse movement.
		/// </summary>
		public new event MouseEventHandler		MouseMove
		{
			add {panel.MouseMove	+= value;}
			remove {panel.MouseMove	-= value;}
		}
		
		/// <summary>
		/// Background color.
		/// </summary>
		public Color						backgroundColor
		{
			get {return backColor;}
			// The cached bitmap is filled with this color only when it is rebuilt, so the drawing
			// shows the change after the next Refresh.
			set {backColor = value; if (panel != null) panel.BackColor = backColor; }
		}
		#endregion
		#region base class overrides
		/// <summary>
		/// Set the cursor depending on the view lock.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnLoad(System.EventArgs e)
		{
			base.OnLoad(e);

			panel.Cursor  = lockView ? Cursors.Default : Cursors.Hand;
		}
		/// <summary>
		/// Current rotation transform.
		/// </summary>
		public Transform3d rotateTransf
		{
			get 
			{
				// Identity until a rotation centre exists.
				if (rotationCenter == null || rotationCenter.isNull)
					return new Transform3d();
				Angle										azimuthAngle = null;
				Angle										elevationAngle = null;
				viewPoint.GetAngles (ref azimuthAngle, ref elevationAngle);
				// Points are multiplied as row vectors on the left (see ScreenToWorld), so they
				// are moved to put the centre at the origin, turned about Z by the azimuth sum,
				// then about X by the elevation sum, and moved back. Each sum adds the interactive
				// angle to the one derived from viewPoint.
				return Transform3d.Translation(-rotationCenter) * Transform3d.RotationZ(azimuth + azimuthAngle) * Transform3d.RotationX(elevation + elevationAngle) * Transform3d.Translation(rotationCenter);
			}
		}
		/// <summary>
		/// Last transform used for drawing.
		/// <remarks>
		/// It allows to obtain correct drawing conversion at event MouseMove.
		/// </remarks>
		/// </summary>
		public Transform3d lastTransf
		{
			get
			{
				// Rotation, then the fit of the cached extents into the panel, then pan and zoom.
				// The value passed after the target rectangle is min(width, height) / 20 in
				// integer arithmetic, for example 15 for a 400 by 300 panel. Without valid extents
				// the fit is identity.
				return rotateTransf * (Transform3d)((last == null ? new Transform2d() : last.FitTransform(new DRect(0, 0, panel.Width, panel.Height), Math.Min(panel.Width, panel.Height) / 20, true, 0.5, 0.5)) * transform);
			}
		}
		DRect	last 
		{
			get {return lastRect != null && lastSize.Width == panel.Width && lastSize.Height == panel.Height ? lastRect : null;}		// valid only for the current panel size
			// Setting stores the current panel size, so a later resize invalidates the rectangle.
			set {lastSize=new System.Drawing.Size (panel.Width, panel.Height); lastRect=value;}
		}
		/// <summary>
		/// Draws the shapes.
		/// </summary>
		/// <param name="g">Draw surface.</param>
		/// <param name="draw">Drawing routine.</param>
		void DrawShapes(System.Drawing.Graphics g, System.Action<DrawArgs> draw)
		{
			// Non-solid path: draw once into the cached bitmap, then blit it on every paint until
			// the buffer is reset.
			if (!this.useSolid)
			{
				if (buffer == null)
				{
					buffer = new Bitmap(panel.Width, panel.Height, g);
					RecordingPlotBitmap plot = new RecordingPlotBitmap(buffer, backgroundColor);
					try
					{
						plot.smoothingMode = smoothingMode;
						plot.font = Font;
						// Pending pan is baked into the transform only when fastMove is off; with
						// fastMove the finished bitmap is shifted in DrawImage below instead. The
						// Y offset is negated because plot coordinates have y pointing up.
						plot.transf = (Transform3d)transform * plot.transf * (Transform3d)Transform2d.Translation(
							(fastMove || pressedButton != MouseButtons.Right) ? 0 : mouseDelta.X,
							(fastMove || pressedButton != MouseButtons.Right) ? 0 : -mouseDelta.Y);
						DrawArgs args = new DrawArgs() {owner=this, width=panel.Width, height=panel.Height, plot=plot};
						draw(args);
						// These extents later let a middle press start rotation.
						drawMin = plot.min;
						drawMax = plot.max;
					}
					finally
					{
						if (plot != null)
							((IDisposable)(plot)).Dispose();
					}
				}

				// With fastMove during a right drag the cached image moves by the raw screen
				// delta, so y is not negated here.
				g.DrawImage(buffer, (fastMove && pressedButton==MouseButtons.Right) ? mouseDelta.X : 0, (fastMove && pressedButton==MouseButtons.Right) ? mouseDelta.Y : 0);
			}
			else
			{
				// Solid path: redrawn on every paint through a GL plot.
				this.DoubleBuffered = true;
				RecordingPlotGL plot = new RecordingPlotGL (this, g, panel.Width, panel.Height, zMin,zMax);
				try
				{
					plot.smoothingMode = smoothingMode;
					plot.backColor = backgroundColor;
					plot.lighting = true;
					// With rotation on, the plot transform starts as identity and the fit is
					// composed below; RecordingPlotGL adds rotation, pan and zoom in its own
					// transf setter.
					plot.transf = canRotate ? new Transform3d() : Transform3d.ViewPoint(viewPoint) * (Transform3d)transform * plot.transf * (Transform3d)Transform2d.Translation(
						(fastMove || pressedButton != MouseButtons.Right) ? 0 : mouseDelta.X,
						(fastMove || pressedButton != MouseButtons.Right) ? 0 : -mouseDelta.Y);
					DrawArgs args = new DrawArgs() {owner=this, width=panel.Width, height=panel.Height, plot = plot};
					
					if (canRotate)
					{
						// Missing centre or fit: measure the scene first with PlotNoDraw dry runs
						// through lastTransf.
						if (this.rotationCenter==null || this.last==null)
						{
							PlotNoDraw noDraw = new PlotNoDraw();
							noDraw.transf = lastTransf;
							args.plot = noDraw;
							draw(args);
							// Nothing was drawn, so there is nothing to centre or fit and this
							// paint draws nothing.
							if (noDraw.min.isNull)
								return;
							if (this.rotationCenter==null)
							{
								// The centre is the midpoint of the unrotated extents; the second
								// run remeasures with that rotation now in lastTransf, so the fit
								// covers the rotated scene.
								rotationCenter = (noDraw.min + noDraw.max) * 0.5;
								noDraw.transf = lastTransf;
								args.plot = noDraw;
								draw(args);
							}
							if (last==null)
								this.last = new DRect(noDraw.min.x, noDraw.min.y, noDraw.max.x, noDraw.max.y);
						}
						args.plot = plot;
						// Maps the cached extents into the panel before the real draw.
						plot.transf = (Transform3d)last.FitTransform(new DRect(0, 0, panel.Width, panel.Height), Math.Min(panel.Width, panel.Height) / 20, true, 0.5, 0.5) * plot.transf;
					}
					draw(args);
					drawMin = plot.min;
					drawMax = plot.max;
					if (AfterDraw != null)
					{
						// Flush runs before AfterDraw handlers receive the same plot; the delegate
						// is copied to a local before the call.
						plot.Flush();
						AfterDrawEvent handler = AfterDraw;
						if (handler != null)
							handler(this, new AfterDrawArgs() {owner=this, plot = plot, width=panel.Width, height=panel.Height});
					}
				}
				finally
				{
					if (plot != null)
						((IDisposable)(plot)).Dispose();
				}
			}
			// Records whose shape is still null were not re-added during this draw and are dropped
			// by key.
			foreach (var s in ReflectUti.Secure(from s in shapes where s.Value.shape==null select s))
				shapes.Remove(s.Key);
		}
		/// <summary>
		/// Event for drawing.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnPanelPaint(System.Object sender, System.Windows.Forms.PaintEventArgs e)
		{
			// Without Draw handlers nothing is painted and records are kept.
			if (Draw == null) return;
			// Every record is marked stale; AddShape sets the shape again for those drawn in this
			// paint.
			foreach (ShapeRecord record in shapes.Values)
				record.shape = null;
			DrawShapes(e.Graphics, new System.Action<DrawArgs>(OnDraw));
			foreach (var s in ReflectUti.Secure(from s in shapes where s.Value.shape==null select s))
				shapes.Remove(s.Key);
			// During a left drag a selection rectangle is overlaid on the scene.
			if (mouseStart.HasValue && pressedButton==MouseButtons.Left)
			{
				Bitmap				bitmap			= new Bitmap (panel.Width, panel.Height);
				try
				{
					System.Drawing.Point pStart		= mouseStart.Value;
					// Pixel y is flipped to the plot's y-up coordinates; the end is the start plus
					// the drag delta, y negated for the same reason.
					Point2d ps						= new Point2d(pStart.X, panel.Height - pStart.Y);
					Point2d pe						= ps + new Point2d(mouseDelta.X, -mouseDelta.Y);
					// Dragging leftwards draws green, rightwards blue.
					bool crossing					= ps.x > pe.x;

					PlotBitmap			plot				= new PlotBitmap (bitmap, Color.Transparent);
					try
					{
						plot.style.Set(crossing ? Color.Green : Color.Blue, 1.0);
						plot.Rectangle(ps, pe, true);
					}
					finally
					{
						if (plot != null)
							((IDisposable)(plot)).Dispose();
					}

					// draw the selection area semi transparent
					System.Drawing.Imaging.ColorMatrix matrix = new System.Drawing.Imaging.ColorMatrix();
					// Scaling the alpha channel by 0.5 makes the whole rectangle bitmap half
					// transparent when blitted.
					matrix.Matrix33 = 0.5f;
					System.Drawing.Imaging.ImageAttributes attributes = new System.Drawing.Imaging.ImageAttributes();
					attributes.SetColorMatrix(matrix, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Bitmap);
					e.Graphics.DrawImage(bitmap, new Rectangle(0, 0, panel.Width, panel.Height), 0, 0, panel.Width, panel.Height, System.Drawing.GraphicsUnit.Pixel, attributes);
				}
				finally
				{
					if (bitmap != null)
						((IDisposable)(bitmap)).Dispose();
				}
			}
		}
		/// <summary>
		/// On resize center the plot
		/// </summary>
		/// <param name="e"></param>
		protected override void OnResize ( System.EventArgs	e )
		{
			base.OnResize( e );
			// Any pan and zoom is discarded on resize.
			Reset();
		}
		/// <summary>
		/// Forces image double buffer to be redraw.
		/// </summary>
		void ResetBuffer()
		{
			if (buffer == null)
				return;
			buffer.Dispose();
			buffer = null;
		}

		/// <summary>
		/// Reset transformation to identity.
		/// </summary>
		public void Reset()
		{
			transform					= new Transform2d();
			mouseDelta	= System.Drawing.Point.Empty;
			// Refresh also drops the cached bitmap, so the next paint draws everything again.
			Refresh();
		}
		/// <summary>
		/// Reset double buffer.
		/// </summary>
		public override void Refresh()
		{
			// Dropping the buffer first makes base.Refresh repaint from the shapes instead of the
			// stale image.
			ResetBuffer();
			base.Refresh();
		}

		#endregion
		
		/// <summary>
		/// Event on mouse button pressed. Raise BeginUserInteracting.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnPanelMouseDown(System.Object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// A locked view ignores presses, so no drag, pan or rotation starts.
			if (lockView)
				return;
			pressedButton		= e.Button;
			isClick = true;
			switch (e.Button)
			{
				// Left: begin a selection drag; mouse capture keeps move and release events coming
				// when the pointer leaves the panel.
				case System.Windows.Forms.MouseButtons.Left:
					mouseStart = e.Location;
					mouseDelta = new System.Drawing.Point (0,0);
					panel.Capture = true;
					return;
				// Right: begin a pan and raise BeginUserInteracting.
				case System.Windows.Forms.MouseButtons.Right:
					mouseStart = e.Location;
					mouseDelta = new System.Drawing.Point (0,0);
					panel.Capture = true;
					panel.Cursor = System.Windows.Forms.Cursors.SizeAll;
					userInteracting = true;
					if (BeginUserInteracting != null)
						BeginUserInteracting(this, System.EventArgs.Empty);
					return;
				// Middle: rotation only with useSolid (via autoCentrate) and after a draw has set
				// the extents. A PlotNoDraw dry run measures the scene, its midpoint becomes the
				// rotation centre, and the current angles are saved as the drag's start.
				case System.Windows.Forms.MouseButtons.Middle:
					if (autoCentrate && drawMin != null && drawMax != null)
					{
						mouseStart = e.Location;
						panel.Capture = true;
						panel.Cursor = System.Windows.Forms.Cursors.Hand;
						PlotNoDraw	plot				= new PlotNoDraw();
						plot.smoothingMode = smoothingMode;
						DrawArgs args	= new DrawArgs() {owner=this, width=panel.Width, height=panel.Height, plot=plot};
						Draw(this, args);
						rotationCenter = (plot.min + plot.max) * 0.5;
						startElevation		= elevation;
						startAzimuth		= azimuth;
						userInteracting = true;
						if (BeginUserInteracting != null)
							BeginUserInteracting(this, System.EventArgs.Empty);
					}
					return;
			}
		}
		/// <summary>
		/// Event on mouse move: selection, rotation and panning.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnPanelMouseMove(System.Object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// With selection enabled, a move without a drag, or any move on a locked view, only
			// hover-tests and returns.
			if (canSelect)
			{
				if (!mouseStart.HasValue || lockView)
				{
					ShapeRecord found = FindShape(e.Location);
					this.Cursor = found != null ? Cursors.Hand : Cursors.Default;
					// Selection becomes just the hovered shape and is repainted only when that
					// changes: a new shape under the cursor, or none where one was selected.
					if ((found != null && (selection == null || selection.Count == 0 || selection[0] != found)) || (found == null && selection != null && selection.Count > 0))
					{
						if (selection == null)
							selection = new System.Collections.Generic.List<ShapeRecord>();
						selection.Clear();
						if (found != null)
							selection.Add(found);
						// The buffer must be dropped so shapes are redrawn with their new Selected
						// state.
						ResetBuffer();
						panel.Invalidate();
					}
					return;
				}
				// A left drag recomputes the rectangle selection; dragging leftwards (start x
				// greater than end x) passes inside as true, so shapes must lie wholly inside.
				if (mouseStart.HasValue && pressedButton == MouseButtons.Left)
				{
					System.Drawing.Point pStart = mouseStart.Value;
					Point2d ps = new Point2d(pStart.X, panel.Height - pStart.Y);
					Point2d pe = ps + new Point2d(mouseDelta.X, -mouseDelta.Y);
					DRect area = new DRect(ps, pe);
					bool inside = ps.x > pe.x;
					selection = FindShapes(area, inside).ToList();
					panel.Invalidate();
				}
			}
			// Without fastMove the cached image is rebuilt on every move; with it the old bitmap
			// is only shifted.
			if (!fastMove)
				ResetBuffer();
			// Rotation drag: 180 degrees per control width on both axes. For a 400 pixel wide
			// control, moving 100 pixels right adds 45 degrees to the start azimuth. Returning
			// here leaves mouseDelta and isClick untouched.
			if (rotationCenter != null && startElevation != null && mouseStart.HasValue)
			{
				double width				= 180.0 * (e.X - mouseStart.Value.X) / this.Width;
				double height				= 180.0 * (e.Y - mouseStart.Value.Y) / this.Width;
				elevation = startElevation + new Angle (height, Angle.Deg);
				azimuth = startAzimuth + new Angle (width, Angle.Deg);
				panel.Invalidate();
				return;
			}
			if (mouseStart.HasValue)
			{
				mouseDelta.X = e.X - mouseStart.Value.X;
				mouseDelta.Y = e.Y - mouseStart.Value.Y;
				// Example: a delta of (8, -12) has a largest magnitude of 12, so the gesture stops
				// counting as a click.
				if (Math.Max (Math.Abs (mouseDelta.X), Math.Abs(mouseDelta.Y)) > 10)
					isClick = false;
				panel.Invalidate();
			}
		}
		/// <summary>
		/// Event on mouse button released. Raise EndUserInteracting.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnPanelMouseUp(System.Object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (lockView)
				return;
			// EndUserInteracting is raised on every release, including left ones that never raised
			// BeginUserInteracting.
			userInteracting = false;
			startElevation = startAzimuth = null;
			if (EndUserInteracting != null)
				EndUserInteracting(this, System.EventArgs.Empty);
			panel.Capture = false;
			panel.Cursor = System.Windows.Forms.Cursors.Hand;
			// A finished pan is folded into transform with y negated for the plot's y-up axes,
			// before mouseDelta is cleared.
			if (pressedButton == MouseButtons.Right)
				transform = transform * Transform2d.Translation(mouseDelta.X, -mouseDelta.Y);
			mouseDelta = System.Drawing.Point.Empty;
			mouseStart = null;
			if (pressedButton == MouseButtons.Left)
			{
				// A click replaces the selection with the shape under the cursor, which may be
				// null; null entries are filtered out of the event's list.
				if (isClick || selection != null)
				{
					if (isClick)
					{
						System.Collections.Generic.List<ShapeRecord> clicked = new System.Collections.Generic.List<ShapeRecord>();
						clicked.Add(FindShape(e.Location));
						selection = clicked;
					}
					SelectedChangedDelegate handler = SelectedChanged;
					if (handler != null)
						handler(this, new SelectedChangedArgs() { selected = (from s in selection where s != null select s.shape).ToList() });
				}
			}
			// State is cleared for the next gesture, including any hover selection, and Refresh
			// redraws without pending offsets.
			isClick = false;
			selection = null;
			pressedButton = MouseButtons.None;
			Refresh();
		}
		void OnPanelMouseClick(System.Object sender, System.Windows.Forms.MouseEventArgs e)
		{
		}
		void OnPanelClick(System.Object sender, System.EventArgs e)
		{
		}
		/// <summary>
		/// Zoom around the mouse position.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnPanelMouseWheel(System.Object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (lockView)
				return;
			// Zoom keeps the point under the cursor fixed: move it to the origin in y-up
			// coordinates, scale by 1.2 for a forward wheel step or 1/1.2 otherwise, and move it
			// back. In a 200 pixel high panel with the cursor at (100, 50), the fixed plot point
			// is (100, 150).
			Transform2d current = transform;
			double x = -e.X;
			Transform2d zoom = Transform2d.Translation(x, e.Y - panel.Height) * Transform2d.Scale(e.Delta > 0 ? 1.2 : 1.0 / 1.2);
			transform = current * (zoom * Transform2d.Translation(e.X, panel.Height - e.Y));
			Refresh();
		}
		/// <summary>
		/// Restore the view.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		void OnPanelMouseDoubleClick(System.Object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Restores identity pan and zoom; the rotation angles are kept.
			Reset();
		}

		#region shapes methods
		/// <summary>
		/// Event on selected shapes changed.
		/// </summary>
		public event SelectedChangedDelegate		SelectedChanged;
		/// <summary>
		/// Event on user begins to interact with drawing surface.
		/// </summary>
		public event System.EventHandler			BeginUserInteracting;
		/// <summary>
		/// Event on user has finished to interact with drawing surface.
		/// </summary>
		public event System.EventHandler			EndUserInteracting;
		/// <summary>
		/// Event for drawing the shapes.
		/// </summary>
		public event DrawEvent						Draw;
		/// <summary>
		/// Event after the shapes have been drawn.
		/// </summary>
		public event AfterDrawEvent					AfterDraw;
		/// <summary>
		/// Keep records of drawn shapes.
		/// </summary>
		class ShapeRecord
		{
			internal DrawPanel											owner;
			internal Plot.IShape										shape;
			/// <summary>
			/// Union of the face bounds recorded in the last draw; FindShape and FindShapes test it
			/// before the faces.
			/// </summary>
			internal DRect												bound;
			private DrawArgs											args;
			/// <summary>
			/// Projected faces from the last recorded draw, used for hit testing.
			/// </summary>
			internal System.Collections.Generic.List<ShapeFace>		faces = new System.Collections.Generic.List<ShapeFace>();

			internal bool isHighlighted {get { return shape != null ? shape.highlighted : false;}}
			/// <summary>
			/// Redraws the shape and, unless the user is interacting, collects its polygons through
			/// the plot if it records them. The record is detached afterwards so later drawing
			/// isn't attributed to this shape.
			/// </summary>
			internal void Draw(DrawArgs e)
			{
				args					= e;
				faces.Clear();
				IShapeRecorder recorder = e.plot as IShapeRecorder;
				if (!owner.userInteracting)
					if (recorder != null)
						recorder.SetRecord(this);
				// The bound restarts empty and grows in AddPolygon.
				bound			= (DRect)Defs.Null;
				shape.Draw(e.plot, state, owner.userInteracting);
				if (recorder != null)
					recorder.SetRecord(null);
			}
			private bool isSelected {get { return owner.selection != null ? owner.selection.Contains(this) : false;}}
			private Plot.ShapeState									state
			{
				get 
				{
					// Flags combine, so a selected, highlighted shape gets Selected | Highlighted.
					Plot.ShapeState					result			= Plot.ShapeState.Normal;
					if (isSelected)
						result |= Plot.ShapeState.Selected;
					if (isHighlighted)
						result |= Plot.ShapeState.Highlighted;
					return result;
				}
			}
			/// <summary>
			/// Invalid polygons and polygons without a valid plane are not recorded. Each kept one
			/// stores its 2D projection and bound for the overlap tests and its plane for the depth
			/// test in FindShape.
			/// </summary>
			internal void AddPolygon(Polyg3d pol)
			{
				if (!pol.isValid)
					return;
				Polyg3d polygon = pol;
				Plane	plane = polygon.plane;
				if (!plane.isValid)
					return;
				Polyg2d proj = polygon.projection;
				DRect faceBound = proj.bound;
				ShapeFace face				= new ShapeFace() {proj = proj, plane = plane, bound=faceBound};
				faces.Add(face);
				bound = bound.Union(faceBound);
			}
		}
		System.Collections.Generic.Dictionary<string, ShapeRecord>			shapes;
		System.Collections.Generic.List<ShapeRecord>						selection;
		/// <summary>
		/// Data used from drawing.
		/// </summary>
		class ShapeFace
		{
			internal DRect						bound;
			internal Plane						plane;
			internal Polyg2d					proj;
		}
		/// <summary>
		/// Plot class that adds information on drawn shapes.
		/// </summary>
		class RecordingPlotBitmap : PlotBitmap, IShapeRecorder
		{
			private ShapeRecord											record;
			internal RecordingPlotBitmap		(Bitmap bitmap, System.Drawing.Color background) : base(bitmap, background)
			{
			}
			void IShapeRecorder.SetRecord(ShapeRecord record)
			{
				this.record = record;
			}
			/// <summary>
			/// Draws, then records the polygon for the current shape, if any.
			/// </summary>
			protected override void DoPolyg(Polyg3d pol)
			{
				base.DoPolyg (pol);
				if (record == null) 
					return;
				record.AddPolygon(pol);
			}
			/// <summary>
			/// While recording, a circle becomes a 60-sided polygon so it can be stored as a face,
			/// and it is drawn as that polygon instead of by the base circle routine. The radius is
			/// divided by fullScale first.
			/// </summary>
			protected override void DoCircle(Point2d pSource, Point3d pTarget, double radius, bool filled)
			{
				if (record == null)
				{
					base.DoCircle (pSource, pTarget, radius, filled);
					return;
				}
				Polyg3d pol						= Polyg2d.Circle (pSource, radius / fullScale, 60).To3d(0.0);
				pol.filled = filled;
				DoPolyg (pol);
			}
		}
		/// <summary>
		/// Plot that records the polygons drawn for a shape.
		/// </summary>
		interface IShapeRecorder
		{
			void SetRecord(ShapeRecord record);
		}
		class RecordingPlotGL : PlotGL, IShapeRecorder
		{
			/// <summary>
			/// Owner state (rotation, pan, pressed button) feeds the view transform.
			/// </summary>
			DrawPanel							owner;
			ShapeRecord							record;
			/// <summary>
			/// Transform last assigned through transf and returned by its getter.
			/// </summary>
			Transform3d	plotTransform = new Transform3d();
			/// <summary>
			/// Mapping used for screen-world conversion and scaling: owner rotation, plot
			/// transform, owner pan and zoom, then any pending pan.
			/// </summary>
			Transform3d	viewTransform = new Transform3d();
			internal RecordingPlotGL(DrawPanel owner, int width, int height, double zMin, double zMax)
				: base(width, height, zMin, zMax)
			{
				this.owner					= owner;
			}
			internal RecordingPlotGL(DrawPanel owner, System.Drawing.Graphics g, int width, int height, double zMin, double zMax)
				: base(g, width, height, zMin, zMax)
			{
				this.owner					= owner;
			}
			override public Transform3d transf 
			{
				get {return plotTransform;}
				set 
				{ 
					// viewTransform is recomputed from the owner's state only on assignment, so
					// owner changes made afterwards don't reach it.
					plotTransform									= value;
					base.transf										= value;
					Transform3d m									= owner.rotateTransf * plotTransform * (Transform3d)owner.transform;
					// The pending pan applies only during a right drag with fastMove off, as in
					// DrawShapes.
					int dx											= (!owner.fastMove && owner.pressedButton == MouseButtons.Right) ? owner.mouseDelta.X : 0;
					viewTransform									= m * (Transform3d)Transform2d.Translation(dx,
						(owner.fastMove || owner.pressedButton != MouseButtons.Right) ? 0 : -owner.mouseDelta.Y);
				}
			}

			/// <summary>
			/// Transform from screen space to 3D world.
			/// <remarks>
			/// Uses viewing transformation.
			/// </remarks>
			/// </summary>
			/// <param name="p"></param>
			/// <returns></returns>
			override public Point3d				ScreenToWorld (Point2d p)
			{
				return new Point3d(p, 0.0) * viewTransform.Inverse();
			}
			/// <summary>
			/// Scale from screen to world space.
			/// </summary>
			/// <param name="length"></param>
			/// <returns></returns>
			override public double					ScreenToWorld(double length)
			{
				return length / viewTransform.scale;
			}
			/// <summary>
			/// Transform point from world to screen space.
			/// </summary>
			/// <returns></returns>
			override public void						DoTransform(ref Point3d p)
			{
				Point3d					copy				= new Point3d(p);
				base.DoTransform(ref copy);
				p = p * viewTransform;
			}
			/// <summary>
			/// Transform from screen to world space.
			/// </summary>
			/// <returns></returns>
			override public void						ReverseTransform(ref Point3d p)
			{
				p = p * viewTransform.Inverse();
			}
			/// <summary>
			/// Scale of unitary size in drawing.
			/// </summary>
			override public double					fullScale
			{
				get {return viewTransform.scale;}
			}

			void IShapeRecorder.SetRecord(ShapeRecord record)
			{
				this.record										= record;
			}
			
			/// <summary>
			/// A polygon.
			/// </summary>
			/// <param name="pol"></param>
			protected override void						DoPolyg(Polyg3d pol)
			{
				base.DoPolyg (pol);
				if (record == null) 
					return;
				record.AddPolygon(pol);
			}
			/// <summary>
			/// A circle.
			/// </summary>
			/// <param name="pSource"></param>
			/// <param name="pTarget"></param>
			/// <param name="radius"></param>
			/// <param name="filled"></param>
			protected override void						DoCircle(Point2d pSource, Point3d pTarget, double radius, bool filled)
			{
				if (record == null)
				{
					base.DoCircle (pSource, pTarget, radius, filled);
					return;
				}
				// Same as the bitmap plot but with a 30-sided polygon.
				Polyg3d pol						= Polyg2d.Circle (pSource, radius / fullScale, 30).To3d(0.0);
				pol.filled = filled;
				DoPolyg (pol);
			}

			/// <summary>
			/// A set of polygon in 3D.
			/// </summary>
			/// <param name="points"></param>
			/// <param name="faces"></param>
			/// <param name="smooth"></param>
			protected override void						DoPolyFace(System.Collections.Generic.List<Point3d> points, System.Collections.Generic.List<Plot.Face> faces, bool smooth = false)
			{
				// Each face becomes a filled polygon of three vertices, or four when the fourth
				// index is non-negative; the points are recorded as given.
				base.DoPolyFace (points, faces, smooth);
				if (record == null) 
					return;
				foreach (Plot.Face face in faces)
				{
					Polyg3d verts				= new Polyg3d();
					verts.Add (points[face.vertex[0]]);
					verts.Add (points[face.vertex[1]]);
					verts.Add (points[face.vertex[2]]);
					if (face.vertex[3] >= 0)
						verts.Add (points[face.vertex[3]]);
					verts.filled = true;
					record.AddPolygon(verts);
				}
			}
			/// <summary>
			/// A set of polygons with individual colors.
			/// <remarks>
			/// Transform points and record the faces.
			/// </remarks>
			/// </summary>
			/// <param name="points"></param>
			/// <param name="faces"></param>
			/// <param name="verticesColor"></param>
			/// <param name="smooth"></param>
			override public void						PolyFace(System.Collections.Generic.List<Point3d> points, System.Collections.Generic.List<Plot.Face> faces, System.Collections.Generic.IEnumerable<System.Drawing.Color> verticesColor,  bool smooth = false)
			{
				base.PolyFace (points, faces, verticesColor, smooth);
				if (record == null) 
					return;
				// Points are mapped through DoTransform before the faces are recorded.
				System.Collections.Generic.List<Point3d>			transformed					= new System.Collections.Generic.List<Point3d>();
				foreach (Point3d point in points)
				{
					Point3d p = point;
					DoTransform(ref p);
					transformed.Add(p);
				}
				foreach (Plot.Face face in faces)
				{
					Polyg3d verts				= new Polyg3d();
					verts.Add (transformed[face.vertex[0]]);
					verts.Add (transformed[face.vertex[1]]);
					verts.Add (transformed[face.vertex[2]]);
					if (face.vertex[3] >= 0)
						verts.Add (transformed[face.vertex[3]]);
					verts.filled = true;
					record.AddPolygon(verts);
				}
			}
			/// <summary>
			/// Prepare the data.
			/// </summary>
			/// <param name="coloredVertex3d"></param>
			public override void Draw(System.Collections.Generic.IEnumerable<Plot.ColoredVertex3d> coloredVertex3d)
			{
				base.Draw(coloredVertex3d);
				if (record == null)
					return;
				// The vertex sequence is recorded as one unfilled polygon of transformed points.
				Polyg3d pol = new Polyg3d();
				pol.filled = false;
				foreach (Plot.ColoredVertex3d cv in coloredVertex3d)
				{
					Point3d p = new Point3d(cv.p);
					DoTransform(ref p);
					pol.Add(p);
				}
				record.AddPolygon(pol);
			}
		}
		#endregion
		#region selected shapes
		/// <summary>
		/// Find shape below mouse. The closest wins.
		/// </summary>
		/// <param name="location"></param>
		/// <returns></returns>
		ShapeRecord FindShape (System.Drawing.Point location)
		{
			// The test point is flipped to y-up pixels to match the recorded faces.
			Point2d pTest									= new Point2d(location.X, this.Height - location.Y);
			ShapeRecord result						= null;
			double best						= (double)Defs.Null;
			// Only selectable shapes whose bound contains the point are candidates.
			var refs = from s in shapes.Values
					   where s.shape != null && s.shape.selectable && s.bound.Contains(pTest)
					   select s;
			foreach (ShapeRecord s in refs)
			{
				double max			= double.NaN;
				// For each face whose projection contains the point, the plane gives the depth
				// there; a shape's score is its highest z.
				foreach (ShapeFace face in from face in s.faces where face.bound.Contains(pTest) && pTest.IsInside(face.proj) select face)
				{
					Point3d proj				= face.plane.PointAt (pTest);
					if (proj.isNull)
						continue;
					if (double.IsNaN (max) || max < proj.z)
						max			= proj.z;
				}
				// The candidate with the greatest z wins; on a tie the earlier one in enumeration
				// order stays. A shape with no face under the point is skipped.
				if (!double.IsNaN (max))
					if (double.IsNaN (best) || best < max)
					{
						result		= s;
						best	= max;
					}
			}
			return result;
		}
		/// <summary>
		/// Find shapes in an area.
		/// </summary>
		/// <param name="area"></param>
		/// <param name="inside">True when the shapes must be wholly inside the area.</param>
		/// <returns></returns>
		System.Collections.Generic.List<ShapeRecord> FindShapes(DRect area, bool inside)
		{
			System.Collections.Generic.List<ShapeRecord> selected				= new System.Collections.Generic.List<ShapeRecord>();
			// Candidates are selectable shapes whose bound overlaps the area.
			var refs = from s in shapes.Values
					   where s.shape != null && s.shape.selectable && s.bound.Intersects(area)
					   select s;
			foreach (ShapeRecord s in refs)
			{
				// Wholly-inside mode starts accepted and rejects at the first face leaving the
				// area; the other mode starts rejected and accepts at the first vertex inside. A
				// candidate without faces is therefore accepted only in inside mode.
				bool add					= inside;
				foreach (ShapeFace face in s.faces)
				{
					if (inside)
					{
						if 	(!area.Intersects(face.bound))
						{
							add			= false;
							break;
						}
						// The break leaves only the vertex loop; add is already false, so the
						// shape is still rejected.
						foreach (Point2d p in face.proj)
							if (!p.IsInside(area))
							{
								add			= false;
								break;
							}
					}
					else
					{
						// Faces whose bound misses the area are passed over without checking
						// vertices.
						if (area.Intersects(face.bound))
						{
							foreach (Point2d p in face.proj)
								if (p.IsInside(area))
								{
									add			= true;
									break;
								}
						}
						if (add) break;
					}
				}

				if (add)
					selected.Add(s);
			}
			return selected;
		}
		#endregion
		#region InitializeComponent
		/// <summary>
		/// Clean resources 
		/// </summary>
		/// <param name="disposing"></param>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					((System.IDisposable)(components)).Dispose();
			}
			base.Dispose( disposing );
		}
		void OnDraw(DrawArgs e)
		{
			// Reached only through OnPanelPaint, which has checked that Draw has handlers.
			Draw(this, e);
		}
		/// <summary>
		/// Builds the inner panel that fills the control and wires its paint and mouse handlers;
		/// the wheel handler is attached in the constructor.
		/// </summary>
		void InitializeComponent()
		{
			panel					= new DevExpress.XtraEditors.PanelControl();
			((System.ComponentModel.ISupportInitialize)(panel)).BeginInit();
			this.SuspendLayout();
			panel.Appearance.BackColor = Color.Transparent;
			panel.Appearance.Options.UseBackColor = true;
			panel.Cursor = System.Windows.Forms.Cursors.Hand;
			panel.Dock = System.Windows.Forms.DockStyle.Fill;
			panel.Location = new System.Drawing.Point(0,0);
			panel.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
			panel.LookAndFeel.UseDefaultLookAndFeel = false;
			panel.Name = "";
			panel.Size = new System.Drawing.Size(404, 37);
			panel.TabIndex = 0;
			panel.Paint += new System.Windows.Forms.PaintEventHandler(OnPanelPaint);
			panel.MouseClick += new System.Windows.Forms.MouseEventHandler(OnPanelMouseClick);
			panel.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(OnPanelMouseDoubleClick);
			panel.MouseDown += new System.Windows.Forms.MouseEventHandler(OnPanelMouseDown);
			panel.Click += new System.EventHandler(OnPanelClick);
			panel.MouseMove += new System.Windows.Forms.MouseEventHandler(OnPanelMouseMove);
			panel.MouseUp += new System.Windows.Forms.MouseEventHandler(OnPanelMouseUp);
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(panel);
			this.Name = "";
			this.Size = new System.Drawing.Size(404, 37);
			((System.ComponentModel.ISupportInitialize)(panel)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion
	}
}
