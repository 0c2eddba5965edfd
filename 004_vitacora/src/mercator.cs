/*
 * Holds a planar Mercator coordinate with its datum and recovers geographic latitude and longitude
 * in degrees by iterating the inverse latitude formula on the datum's ellipsoid. Every other
 * conversion first runs that inverse, sets the datum on the result and hands it to geografica for
 * the target projection, so Datum must be assigned before any conversion.
 */
using System;

namespace vitacora
{
    public class mercator
    {

        public double x;
        public double y;
        public double z;
        public bool norte;
        public datum Datum;

        public mercator(double x,double y, double z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        public mercator()
        {

        }

        public virtual geografica dame_geografica()
        {
            geografica GEO = new geografica();

            //Redeclaracion de parametros
            #region Redeclaración_de_parámetros
            double PI = Math.PI;
            double dpr = 57.29577951308232;
            double a = Datum.Ellipsoid.a; //semieje mayor del elipsoide
            // Ellipsoid.f is read as the inverse flattening; for 298.257223563, flat is about
            // 0.0033528 and e2, the eccentricity squared, about 0.0066944.
            double inv_f = Datum.Ellipsoid.f;
            #endregion Redeclaración_de_parámetros

            // declaracion de funciones del datum
            #region Declaración_Funciones
            double e, flat, e2;

            // Despite its name, e holds the semi-major axis and scales both x and y back to
            // radians.
            e = a;
            flat = 1.0 / inv_f;
            e2 = flat * (2.0 - flat);
            #endregion Declaración_Funciones

            // Height passes through untouched.
            GEO.altura = z;
            // Formulación
            double xx = x;
            double yy = y;
            double Yy, latant, A;
            // A is exp(-y/a), from which the spherical inverse starts; y = 0 gives A = 1 and a
            // first latitude of zero.
            A = Math.Pow(Math.E, (-yy / e));
            Yy = PI / 2.0 - 2.0 * Math.Atan(A);
            latant = Yy;
            // Fixed-point iteration feeds each latitude into the ellipsoidal correction until two
            // successive values differ by at most 1e-10 radians.
            do
            {
                latant = Yy;
                Yy = PI / 2.0 - 2.0 * Math.Atan(A * Math.Pow((1 - Math.Sqrt(e2) * Math.Sin(Yy)) / (1 + Math.Sqrt(e2) * Math.Sin(Yy)), (Math.Sqrt(e2) / 2)));
            } while (Math.Abs(Yy - latant) > 0.0000000001);
            // One more application of the same formula to the converged value gives the final
            // latitude in radians.
            GEO.latitud = PI / 2.0 - 2 * Math.Atan(A * Math.Pow((1.0 - Math.Sqrt(e2) * Math.Sin(Yy)) / (1.0 + Math.Sqrt(e2) * Math.Sin(Yy)), (Math.Sqrt(e2) / 2.0)));
            GEO.latitud = GEO.latitud * dpr;
            // Longitude is x divided by the semi-major axis, measured from the meridian where x is
            // zero.
            GEO.longitud = xx / e;
            GEO.longitud = GEO.longitud * dpr;

            return GEO;
        }

        public virtual cartesiana dame_cartesiana()
        {
            geografica GEO = new geografica();
            // dame_geografica returns a point without a datum, so it is attached here before
            // delegating; the other conversions repeat this step.
            GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_cartesiana();
        }
                
        public virtual utm dame_utm()
        {
            geografica GEO = new geografica();
            GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_utm();
        }

        public virtual utm dame_utm(int zona)
        {
            geografica GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_utm(zona);
        }

        internal virtual lambert dame_lambert()
        {
            geografica GEO = new geografica();
            GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_lambert();
        }

        internal virtual lambert dame_lambert(double Origin_lon_g, double Origin_lat_g, double X0, double Y0, double SP1_lat_g, double SP2_lat_g) 
        {
            lambert L = new lambert();
            geografica GEO = new geografica();
            GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_lambert(Origin_lon_g, Origin_lat_g, X0, Y0, SP1_lat_g, SP2_lat_g);
        }


        public virtual osgb dame_osgb()
        {
            geografica GEO = new geografica();
            GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_osgb();
        }

        public virtual osgb dame_osgb(double Origin_lon_g, double Origin_lat_g, double Y0, double X0, double K0)
        {
            geografica GEO = new geografica();
            GEO = dame_geografica();
            GEO.Datum = Datum;
            return GEO.dame_osgb(Origin_lon_g, Origin_lat_g, Y0, X0, K0);
        }

    }
}
