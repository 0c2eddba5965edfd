using System;

namespace vitacora
{
	/// <summary>
	/// Proporciona coordenadas OSGB y la efectúa las conversiones a otro tipo de coordenadas.
	/// </summary>
	public class osgb
	{
		#region campos

		/// <summary>
		/// Valor de X de la coordenada OSGB.
		/// </summary>
		public double x;

		/// <summary>
		/// Valor de Y de la coordenada OSGB.
		/// </summary>
		public double y;

		/// <summary>
		/// Valor de Z de la coordenada OSGB.
		/// </summary>
		public double z;

		/// <summary>
		/// Datum asociado a las coordenadas OSGB.
		/// </summary>
		public datum Datum;

		/// <summary>
		/// Falso norte en metros.
		/// </summary>
		public double falso_norte;

		/// <summary>
		/// Falso este en metros.
		/// </summary>
		public double falso_este;

		/// <summary>
		/// Latitud de origen
		/// </summary>
		public double lat_origen;

		/// <summary>
		/// Longitud de origen
		/// </summary>
		public double lon_origen;

		/// <summary>
		/// Factor de escala en el origen de coordenadas.
		/// </summary>
		public double factor_escala;

		#endregion

		#region constructores / destructores
		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="osgb"/>.
		/// </summary>
		/// <param name="x">Valor en X.</param>
		/// <param name="y">Valor en Y.</param>
		public osgb(double x, double y)
		{
			// This constructor leaves z and all projection parameters at zero.
			this.x = x;
			this.y = y;
		}

		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="osgb"/>.
		/// </summary>
		public osgb() { }

		#endregion

		#region métodos públicos

		/// <summary>
		/// Devuelva las coordenadas geográficas asociadas al sistema de coordenadas OSGB.
		/// </summary>
		/// <returns>Punto con coordenadas geográficas.</returns>
		public virtual geografica dame_geografica()
		{
			// Datum and the projection fields (false origin, origin latitude and longitude, scale
			// factor) must all be set first. A null Datum throws, and a zero factor_escala divides
			// by zero below.
			geografica p = new geografica();
			// Degrees per radian (180/π). Dividing by it converts degrees to radians; multiplying
			// converts back.
			double degree = 57.29577951308232;
			double center_lon = lon_origen;
			double center_lat = lat_origen;
			double false_east = falso_este;
			double false_north = falso_norte;
			double k0 = factor_escala;
			double major_axis = Datum.Ellipsoid.a;

			double	EQUATORIAL_RADIUS,
					rf,
					e2,
					e4,
					e6,
					ep2,
					l;

			EQUATORIAL_RADIUS = major_axis;
			// The ellipsoid field f is treated as inverse flattening, so it is inverted here. For
			// example, f = 299.3249646 gives a flattening of about 0.0033408 and e2 = f(2 − f) of
			// about 0.0066705.
			rf = Datum.Ellipsoid.f;
			rf = 1 / rf;
			e2 = rf * (2 - rf);
			// This series parameter is used only by the footpoint latitude expansion below.
			l = (1 - System.Math.Sqrt(1 - e2)) / (1 + System.Math.Sqrt(1 - e2));
			e4 = e2 * e2;
			e6 = e4 * e2;
			ep2 = e2 / (1 - e2);

			/* convert angles from degrees to radians */
			center_lat /= degree;
			center_lon /= degree;

			/* initialize return variables */
			p.altura = z;

			/* compensate for the false origin */
			double east = x - false_east;
			double north = y - false_north;

			/* meridional arc at the latitude of origin */
			double M0 = EQUATORIAL_RADIUS * ((1 - e2 / 4 - 3 * e4 / 64 - 5 * e6 / 256) * center_lat - (3 * e2 / 8 + 3 * e4 / 32 + 45 * e6 / 1024) * System.Math.Sin(2 * center_lat) + (15 * e4 / 256 + 45 * e6 / 1024) * System.Math.Sin(4 * center_lat) - 35 * e6 / 3072 * System.Math.Sin(6 * center_lat));
			// The northing offset is divided by the scale factor before it is added to the arc at
			// the origin latitude. Doing this in the other order would shift every latitude.
			double M = M0 + north / k0;
			double mu = M / (EQUATORIAL_RADIUS * (1 - e2 / 4 - 3 * e4 / 64 - 5 * e6 / 256));

			/* footpoint latitude */
			double latitude = mu + (3 * l / 2 - 27 * l * l * l / 32) * System.Math.Sin(2 * mu) + (21 * l * l / 16 - 55 * l * l * l * l / 32) * System.Math.Sin(4 * mu) + 151 * l * l * l / 96 * System.Math.Sin(6 * mu);

			// Near the poles cosPhi approaches zero, so tanPhi and the longitude division blow up.
			double sinPhi = Math.Sin(latitude);
			double cosPhi = Math.Cos(latitude);
			double tanPhi = sinPhi / cosPhi;
			double T1 = tanPhi * tanPhi;
			double T2 = T1 * T1;
			double N1 = EQUATORIAL_RADIUS / System.Math.Sqrt(1 - e2 * sinPhi * sinPhi);
			double R1 = EQUATORIAL_RADIUS * (1 - e2) / System.Math.Pow(1 - e2 * sinPhi * sinPhi, 1.5);
			double C1 = ep2 * cosPhi * cosPhi;
			double D = east / (N1 * k0);

			/* latitude */
			p.latitud = latitude - N1 * tanPhi / R1 * (D * D / 2 - (5 + 3 * T1 + 10 * C1 - 4 * C1 * C1 - 9 * ep2) * D * D * D * D / 24 + (61 + 90 * T1 + 298 * C1 + 45 * T2 - 252 * ep2 - 3 * C1 * C1) * D * D * D * D * D * D / 720);
			p.latitud = p.latitud * degree;

			/* longitude */
			p.longitud = (D - (1 + 2 * T1 + C1) * D * D * D / 6 + (5 - 2 * C1 + 28 * T1 - 3 * C1 * C1 + 8 * ep2 + 24 * T2) * D * D * D * D * D / 120) / cosPhi;
			// The longitude offset is relative to the central meridian, so it is added to it
			// before converting back to degrees.
			p.longitud = (center_lon + p.longitud) * degree;

			/* return the geographic coordinates to the caller */
			return p;
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas cartesianas.
		/// </summary>
		/// <returns></returns>
		public virtual cartesiana dame_cartesiana()
		{
			// dame_geografica never assigns a datum to the point it returns. Each conversion
			// copies this Datum onto it before going further, or the later step would have no
			// ellipsoid.
			geografica c = dame_geografica();
			c.Datum = Datum;
			return c.dame_cartesiana();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas mercator.
		/// </summary>
		/// <returns></returns>
		public virtual mercator dame_mercator()
		{
			geografica g = dame_geografica();
			g.Datum = Datum;
			return g.dame_mercator();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas utm.
		/// </summary>
		/// <returns></returns>
		public virtual utm dame_utm()
		{
			geografica g = dame_geografica();
			g.Datum = Datum;
			return g.dame_utm();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas utm en una zona determinada
		/// </summary>
		/// <returns></returns>
		public virtual utm dame_utm(int zona)
		{
			geografica g = dame_geografica();
			g.Datum = Datum;
			return g.dame_utm(zona);
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas lambert.
		/// </summary>
		/// <returns></returns>
		public virtual lambert dame_lambert()
		{
			geografica g = dame_geografica();
			g.Datum = Datum;
			return g.dame_lambert();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas lambert con parámetros.
		/// </summary>
		/// <returns></returns>
		public virtual lambert dame_lambert(double Origin_lon_g, double Origin_lat_g, double X0, double Y0, double SP1_lat_g, double SP2_lat_g)
		{
			// The lambert instance created here is not used. The projected result comes from the
			// geographic point with the Datum copied onto it.
			lambert l = new lambert();
			geografica g = new geografica();
			g = dame_geografica();
			g.Datum = Datum;
			return g.dame_lambert(Origin_lon_g, Origin_lat_g, X0, Y0, SP1_lat_g, SP2_lat_g);
		}

		#endregion
	}
	/// <summary>
	/// Proporciona coordenadas UTM y la efectúa las conversiones a otro tipo de coordenadas.
	/// </summary>
	public class utm
	{
		#region campos

		/// <summary>
		/// Valor de X de la coordenada utm.
		/// </summary>
		public double x;

		/// <summary>
		/// Valor de Y de la coordenada utm.
		/// </summary>
		public double y;

		/// <summary>
		/// Valor de Z de la coordenada utm.
		/// </summary>
		public double z;

		/// <summary>
		/// Zona del sistema internacional UTM
		/// </summary>
		public int zona;

		/// <summary>
		/// Contiene los valores del datum utilizado en las coordenadsa
		/// </summary>
		public datum Datum;

		/// <summary>
		/// Propiedad que indica si la coordenada utm está situada al norte de la tierra o no
		/// </summary>
		public bool norte;

		#endregion

		#region constructores / destructores
		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="utm"/>.
		/// </summary>
		/// <param name="x">Valor en X.</param>
		/// <param name="y">Valor en Y.</param>
		/// <param name="z">Valor en Z.</param>
		/// <param name="zona">Zona UTM.</param>
		public utm(double x, double y, double z, int zona)
		{
			// Datum and norte are not set by this constructor. Both must be assigned before any
			// conversion.
			this.x = x;
			this.y = y;
			this.z = z;
			this.zona = zona;
		}

		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="utm"/>.
		/// </summary>
		public utm() { }

		#endregion

		#region métodos públicos

		/// <summary>
		/// Devuelva las coordenadas geográficas asociadas al sistema de coordenadas utm.
		/// </summary>
		/// <returns>Punto con coordenadas geográficas.</returns>
		public virtual geografica dame_geografica()
		{
			double a = Datum.Ellipsoid.a;
			double rf = Datum.Ellipsoid.f;
			double degree = 57.29577951308232;
			double EQUATORIAL_RADIUS, e2, e2_cuarto, n, dos_e;
			double eta = 0;

			EQUATORIAL_RADIUS = a;
			// As in the OSGB conversion, the field f holds inverse flattening and is inverted here
			// before e2 and n are derived.
			rf = 1 / rf;
			e2 = rf * (2 - rf);
			e2_cuarto = 0.25 * e2;
			n = rf / (2 - rf);
			dos_e = 2 / (1 - e2);
			double un_sexto = 0.166666666666667;
			double un_sexto_e = 0.1666666666666668 / (1 - e2);
			double un_120 = 0.00833333333333333;
			double un_180_e = 0.00555555555555552 / (1 - e2);

			// Meridian arc factor as a series in e2, carried to the fourth power. Multiplied by a,
			// it gives the rectifying radius that turns the scaled northing into the angle mu.
			double K1_arco = 1 - e2 / 4 - 0.046875 * System.Math.Pow(e2, 2) - 0.01953125 * System.Math.Pow(e2, 3) - 0.01068115234375 * System.Math.Pow(e2, 4);
			double arco = EQUATORIAL_RADIUS * K1_arco;
			double beta1 = 1.5 * n - 0.84375 * System.Math.Pow(n, 3);
			double beta2 = 1.3125 * System.Math.Pow(n, 2) - 1.71875 * System.Math.Pow(n, 4);
			double beta3 = 1.5729166666666667 * System.Math.Pow(n, 3);
			double beta4 = 2.142578125 * System.Math.Pow(n, 4);
			// The beta series is rewritten as a polynomial in sin²mu so the footpoint latitude
			// needs only one sine and one cosine. The polynomial is evaluated by Horner's rule in
			// serie.
			double d1 = beta1 * 2 + beta2 * 4 + beta3 * 6 + beta4 * 8;
			double d2 = beta2 * -8 - beta3 * 32 - 80 * beta4;
			double d3 = beta3 * 32 + 192 * beta4;
			double d4 = -128 * beta4;

			geografica p = new geografica();
			// Height is carried through unchanged. No datum or geoid correction is applied.
			p.altura = z;
			double east, north;
			east = x;
			// The standard UTM false easting of 500000 m is removed, then the value is divided by
			// the UTM central scale 0.9996.
			east = (east - 500000) / 0.9996;
			// norte defaults to false and no constructor sets it. An instance that is never
			// flagged is therefore treated as southern, and its northing loses the 10000000 m
			// false northing.
			if (true == norte) { north = y / 0.9996; } else { north = (y - 10000000) / 0.9996; }

			double mu = north / arco;
			double sinMu = Math.Sin(mu);
			double cosMu = Math.Cos(mu);
			double sinMu2 = sinMu * sinMu;
			// The central meridian of the zone, in radians. For example, zone 30 gives 6·30 − 183
			// = −3°. A zona of 0 is not rejected and yields −183°.
			double center_lon = ((6d * zona) - 183) / degree;
			double serie = d1 + sinMu2 * (d2 + sinMu2 * (d3 + sinMu2 * d4));
			double Latitude = mu + sinMu * cosMu * serie;

			double sinPhi = Math.Sin(Latitude);
			double cosPhi = Math.Cos(Latitude);
			double tanPhi = sinPhi / cosPhi;
			double tanPhi2 = tanPhi * tanPhi;
			double sinPhi2 = sinPhi * sinPhi;
			double cosPhi2 = cosPhi * cosPhi;
			// eta stays 0, so ny2 is always 0 here and every ny2 term in K0 to K3 adds nothing.
			double ny2 = eta * cosPhi2;
			double factor_lat = 0.25 - sinPhi2 * (e2 / 4);
			double radio = EQUATORIAL_RADIUS / (0.25 - e2_cuarto * sinPhi2 + 0.249998608869975 + (0.25 - e2_cuarto * sinPhi2) / (0.25 - e2_cuarto * sinPhi2 + 0.249998608869975));
			double K0 = 1 + tanPhi2 + tanPhi2 + ny2;
			double K1 = 5 + tanPhi2 * (3 - 9 * ny2) + ny2 * (1 - 4 * ny2);
			double K2 = 5 + tanPhi2 * (tanPhi2 * 24 + 28);
			K2 += ny2 * (tanPhi2 * 8 + 6);
			double K3 = 46 - 3 * ny2 + tanPhi2 * (-252 - tanPhi2 * 90);
			K3 = ny2 * (K3 + ny2 * tanPhi2 * (tanPhi2 * 225 - 66));
			K3 += 61 + tanPhi2 * (tanPhi2 * 45 + 90);
			// Easting is divided by the radius of curvature at the footpoint latitude. The result
			// is the dimensionless ratio that the latitude and longitude series are expanded in.
			double ny = east / radio;
			double ny_2 = ny * ny;

			// Computation of latitude.
			p.latitud = Latitude - tanPhi * factor_lat * (ny_2 * (dos_e + ny_2 * (-un_sexto_e * K1 + ny_2 * un_180_e * K3)));

			// Computation of longitude.
			p.longitud = center_lon + ny * (1 + ny_2 * (-un_sexto * K0 + ny_2 * un_120 * K2)) / cosPhi;
			// Both angles stay in radians until here. The series above must therefore be computed
			// before this conversion.
			p.latitud *= degree;
			p.longitud *= degree;


			return p;
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas cartesianas.
		/// </summary>
		/// <returns></returns>
		public virtual cartesiana dame_cartesiana()
		{
			// The new instance is replaced at once by the result of dame_geografica. Only the
			// copied Datum matters for the next step.
			geografica c = new geografica();
			c = dame_geografica();
			c.Datum = Datum;
			return c.dame_cartesiana();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas mercator.
		/// </summary>
		/// <returns></returns>
		public virtual mercator dame_mercator()
		{
			geografica g = new geografica();
			g = dame_geografica();
			g.Datum = Datum;
			return g.dame_mercator();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas lambert.
		/// </summary>
		/// <returns></returns>
		public virtual lambert dame_lambert()
		{
			geografica g = new geografica();
			g = dame_geografica();
			g.Datum = Datum;
			return g.dame_lambert();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas lambert con parámetros.
		/// </summary>
		/// <returns></returns>
		public virtual lambert dame_lambert(double Origin_lon_g, double Origin_lat_g, double X0, double Y0, double SP1_lat_g, double SP2_lat_g)
		{
			lambert l = new lambert();
			geografica g = new geografica();
			g = dame_geografica();
			g.Datum = Datum;
			return g.dame_lambert(Origin_lon_g, Origin_lat_g, X0, Y0, SP1_lat_g, SP2_lat_g);
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas OSGB.
		/// </summary>
		/// <returns></returns>
		public virtual osgb dame_osgb()
		{
			geografica g = new geografica();
			g = dame_geografica();
			g.Datum = Datum;
			return g.dame_osgb();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas OSGB con parámetros.
		/// </summary>
		/// <returns></returns>
		public virtual osgb dame_osgb(double Origin_lon_g, double Origin_lat_g, double Y0, double X0, double K0)
		{
			geografica g = new geografica();
			g = dame_geografica();
			g.Datum = Datum;
			return g.dame_osgb(Origin_lon_g, Origin_lat_g, Y0, X0, K0);
		}
	}
	#endregion
}
