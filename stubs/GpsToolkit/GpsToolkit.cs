// Replacement for the commercial GpsToolkit component (not served by any registry): only the members that
// 027_lorlefen/src/Class_coordinatesTransformation_GpsToolkit.vb calls. The work is handed to ProjNET 2.0.
// EPSG 4326 is ProjNET's own WGS 84; EPSG 4258 (ETRS89) is GRS80 with no shift; EPSG 2100 (GGRS87 / Greek Grid)
// is Transverse Mercator (lat0 0, lon0 24, k 0.9996, FE 500000, FN 0) on GRS80 with the GGRS87 -> WGS84 shift
// used in 027_lorlefen/src/Form_InsertKaek.vb (dX -199.723, dY 74.030, dZ 246.018 m).
using System;
using System.Collections.Generic;
using ProjNet.CoordinateSystems;
using ProjNet.CoordinateSystems.Transformations;

namespace GpsToolkit
{
    public class GpsGridParameters
    {
        internal CoordinateSystem System { get; private set; }

        public void LoadFromId(int id)
        {
            System = Create(id);
        }

        static CoordinateSystem Create(int id)
        {
            var f = new CoordinateSystemFactory();
            var degree = AngularUnit.Degrees;
            var axes = new List<AxisInfo> { new AxisInfo("Lon", AxisOrientationEnum.East), new AxisInfo("Lat", AxisOrientationEnum.North) };
            switch (id)
            {
                case 4326:
                    return GeographicCoordinateSystem.WGS84;
                case 4258:
                    {
                        var datum = f.CreateHorizontalDatum("European_Terrestrial_Reference_System_1989", DatumType.HD_Geocentric, Ellipsoid.GRS80, new Wgs84ConversionInfo());
                        return f.CreateGeographicCoordinateSystem("ETRS89", degree, datum, PrimeMeridian.Greenwich, axes[0], axes[1]);
                    }
                case 2100:
                    {
                        var datum = f.CreateHorizontalDatum("Greek_Geodetic_Reference_System_1987", DatumType.HD_Geocentric, Ellipsoid.GRS80, new Wgs84ConversionInfo(-199.723, 74.03, 246.018, 0, 0, 0, 0));
                        var geo = f.CreateGeographicCoordinateSystem("GGRS87", degree, datum, PrimeMeridian.Greenwich, axes[0], axes[1]);
                        var parameters = new List<ProjectionParameter>
                        {
                            new ProjectionParameter("latitude_of_origin", 0),
                            new ProjectionParameter("central_meridian", 24),
                            new ProjectionParameter("scale_factor", 0.9996),
                            new ProjectionParameter("false_easting", 500000),
                            new ProjectionParameter("false_northing", 0)
                        };
                        var projection = f.CreateProjection("Transverse_Mercator", "Transverse_Mercator", parameters);
                        return f.CreateProjectedCoordinateSystem("GGRS87 / Greek Grid", geo, projection, LinearUnit.Metre,
                            new AxisInfo("East", AxisOrientationEnum.East), new AxisInfo("North", AxisOrientationEnum.North));
                    }
                default:
                    throw new ArgumentException("Unknown grid id " + id, nameof(id));
            }
        }
    }

    public class GpsProjection
    {
        public string RegistrationCode { get; set; }
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public double Easting { get; set; }
        public double Northing { get; set; }

        public void TransformGrid(GpsGridParameters inputParameters, GpsGridParameters outputParameters)
        {
            var source = inputParameters.System;
            var target = outputParameters.System;
            var transform = new CoordinateTransformationFactory().CreateFromCoordinateSystems(source, target);
            double[] input = source is ProjectedCoordinateSystem ? new[] { Easting, Northing } : new[] { Longitude, Latitude };
            double[] output = transform.MathTransform.Transform(input);
            if (target is ProjectedCoordinateSystem)
            {
                Easting = output[0];
                Northing = output[1];
            }
            else
            {
                Longitude = output[0];
                Latitude = output[1];
            }
        }
    }
}
