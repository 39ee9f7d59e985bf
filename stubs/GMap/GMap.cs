/*
 * Stand-in for GMap.NET, a map control that fetches map tiles from online providers (not served by
 * NuGet here, and no tiles can be fetched). Only what FormLog uses is here. It fetches nothing: on
 * a plain background it draws its overlays' lines and markers, placed by latitude and longitude
 * around Position at the current Zoom (Web Mercator scale), so a route can be seen.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;
using GMap.NET.MapProviders;
using GMap.NET.WindowsForms;

namespace GMap.NET
{
    public struct PointLatLng
    {
        public PointLatLng(double lat, double lng) { Lat = lat; Lng = lng; }
        public double Lat { get; set; }
        public double Lng { get; set; }
    }

    public enum AccessMode { ServerOnly, ServerAndCache, CacheOnly }

    public enum MouseWheelZoomType { MousePositionAndCenter, MousePositionWithoutCenter, ViewCenter }

    public class GMaps
    {
        public static readonly GMaps Instance = new GMaps();
        public AccessMode Mode { get; set; }
    }
}

namespace GMap.NET.MapProviders
{
    public class GMapProvider
    {
        internal GMapProvider(string name) { Name = name; }
        public string Name { get; private set; }
        public string ApiKey { get; set; }
    }

    public static class GMapProviders
    {
        public static readonly GMapProvider GoogleMap = new GMapProvider("GoogleMap");
        public static readonly GMapProvider GoogleSatelliteMap = new GMapProvider("GoogleSatelliteMap");
        public static readonly GMapProvider GoogleTerrainMap = new GMapProvider("GoogleTerrainMap");
    }
}

namespace GMap.NET.WindowsForms
{
    public enum HelperLineOptions { DontShow, ShowAlways, ShowOnModifierKey }

    public enum ScaleModes { Integer, Fractional }

    public class GMapMarker
    {
        public GMapMarker(PointLatLng position) { Position = position; }
        public PointLatLng Position { get; set; }
        public string ToolTipText { get; set; }
    }

    public class GMapPolygon
    {
        public GMapPolygon(List<PointLatLng> points, string name)
        {
            Points = new List<PointLatLng>(points);
            Name = name;
        }
        public string Name { get; private set; }
        public List<PointLatLng> Points { get; private set; }
        public Pen Stroke { get; set; } = new Pen(Color.MidnightBlue, 5);
        public Brush Fill { get; set; } = new SolidBrush(Color.FromArgb(155, Color.MidnightBlue));
    }

    public class GMapOverlay
    {
        public GMapOverlay(string id) { Id = id; }
        public string Id { get; private set; }
        public ObservableCollection<GMapMarker> Markers { get; } = new ObservableCollection<GMapMarker>();
        public ObservableCollection<GMapPolygon> Polygons { get; } = new ObservableCollection<GMapPolygon>();
    }

    public class GMapControl : UserControl
    {
        PointLatLng position;
        double zoom;
        GMapProvider mapProvider;

        public GMapControl()
        {
            Overlays.CollectionChanged += delegate { Invalidate(); };
            DoubleBuffered = true;
        }

        public ObservableCollection<GMapOverlay> Overlays { get; } = new ObservableCollection<GMapOverlay>();
        public PointLatLng Position { get { return position; } set { position = value; Invalidate(); } }
        public double Zoom { get { return zoom; } set { zoom = Math.Max(MinZoom, Math.Min(MaxZoom, value)); Invalidate(); } }
        public GMapProvider MapProvider { get { return mapProvider; } set { mapProvider = value; Invalidate(); } }
        public int MinZoom { get; set; }
        public int MaxZoom { get; set; } = 17;
        public string CacheLocation { get; set; }
        public bool ShowCenter { get; set; } = true;
        public MouseButtons DragButton { get; set; } = MouseButtons.Right;
        public float Bearing { get; set; }
        public bool CanDragMap { get; set; }
        public Color EmptyTileColor { get; set; } = Color.Navy;
        public bool GrayScaleMode { get; set; }
        public HelperLineOptions HelperLineOption { get; set; }
        public int LevelsKeepInMemory { get; set; }
        public bool MarkersEnabled { get; set; } = true;
        public bool MouseWheelZoomEnabled { get; set; }
        public MouseWheelZoomType MouseWheelZoomType { get; set; }
        public bool NegativeMode { get; set; }
        public bool PolygonsEnabled { get; set; } = true;
        public int RetryLoadTile { get; set; }
        public bool RoutesEnabled { get; set; }
        public ScaleModes ScaleMode { get; set; }
        public Color SelectedAreaFillColor { get; set; }
        public bool ShowTileGridLines { get; set; }

        /// <summary>
        /// Where a point falls on the control: 256 * 2^Zoom pixels around the world.
        /// </summary>
        public PointF FromLatLngToLocal(PointLatLng p)
        {
            double scale = 256 * Math.Pow(2, Zoom);
            Func<double, double> y = lat => Math.Log(Math.Tan(Math.PI / 4 + lat * Math.PI / 360)) / (2 * Math.PI);
            return new PointF((float)(Width / 2 + (p.Lng - position.Lng) / 360 * scale),
                              (float)(Height / 2 - (y(p.Lat) - y(position.Lat)) * scale));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Draws no tiles, and Bearing, GrayScaleMode, NegativeMode and ShowTileGridLines are
            // stored but never change the picture, whereas GMap.NET rotates by Bearing and
            // recolours or grids its tiles with those flags.
            e.Graphics.Clear(Color.Beige);
            if (mapProvider != null) e.Graphics.DrawString(mapProvider.Name + ", zoom " + Zoom, Font, Brushes.Gray, 4, 4);
            foreach (GMapOverlay overlay in Overlays)
            {
                // Polygons are drawn here as an open line with no Fill, and PolygonsEnabled and
                // MarkersEnabled are never checked. GMap.NET closes and fills each polygon, and it
                // skips polygons or markers when those flags are off.
                foreach (GMapPolygon polygon in overlay.Polygons)
                    if (polygon.Points.Count > 1)
                        e.Graphics.DrawLines(polygon.Stroke, polygon.Points.ConvertAll(FromLatLngToLocal).ToArray());
                foreach (GMapMarker marker in overlay.Markers)
                {
                    PointF at = FromLatLngToLocal(marker.Position);
                    e.Graphics.FillEllipse(Brushes.RoyalBlue, at.X - 5, at.Y - 5, 10, 10);
                }
            }
            if (ShowCenter) e.Graphics.DrawEllipse(Pens.Red, Width / 2 - 3, Height / 2 - 3, 6, 6);
        }
    }
}

namespace GMap.NET.WindowsForms.Markers
{
    public enum GMarkerGoogleType { blue_dot }

    public class GMarkerGoogle : GMapMarker
    {
        public GMarkerGoogle(PointLatLng p, GMarkerGoogleType type) : base(p) { Type = type; }
        public GMarkerGoogleType Type { get; private set; }
    }
}
