using System;

namespace vitacora
{
	/// <summary>
	/// Proporciona coordenadas cartesianas geocéntricas y efectúa el cambio de datum y las
	/// conversiones a otro tipo de coordenadas.
	/// </summary>
	public class cartesiana
	{
		#region campos

		/// <summary>
		/// Coordenadas X, Y, Z con origen en el centro del datum, en metros.
		/// </summary>
		public double x, y, z;

		/// <summary>
		/// Datum asociado a las coordenadas cartesianas.
		/// </summary>
		public datum Datum;

		#endregion

		#region constructores / destructores

		/// <summary>
		/// Inicializa una nueva instancia de la clase <see cref="cartesiana"/>.
		/// </summary>
		public cartesiana() { }

		#endregion

		#region métodos públicos

		/// <summary>
		/// Pasa el punto del datum de Datum al datum destino a través de los desplazamientos de
		/// ambos hasta WGS 84. No cambia Datum: lo asigna quien llama.
		/// </summary>
		/// <param name="destino">Datum de destino.</param>
		public virtual void cambia_datum(datum destino)
		{
			x += Datum.dx - destino.dx;
			y += Datum.dy - destino.dy;
			z += Datum.dz - destino.dz;
		}

		/// <summary>
		/// Devuelve las coordenadas geográficas del punto sobre el elipsoide de Datum, con el
		/// mismo datum.
		/// </summary>
		/// <returns>Punto con coordenadas geográficas.</returns>
		public virtual geografica dame_geografica()
		{
			geografica p = new geografica();
			double degree = 57.29577951308232;
			double a = Datum.Ellipsoid.a;
			// Ellipsoid.f es el inverso del aplanamiento.
			double f = 1.0 / Datum.Ellipsoid.f;
			double e2 = f * (2.0 - f);
			// Distancia al eje de rotación.
			double d = Math.Sqrt(x * x + y * y);
			double lat = Math.Atan2(z, d * (1.0 - e2));
			double slat = Math.Sin(lat), n = a;
			// tan(lat) = (z + e2 n sen(lat)) / d, iterada desde la latitud inicial.
			for (int i = 0; i < 10; i++)
			{
				slat = Math.Sin(lat);
				n = a / Math.Sqrt(1.0 - e2 * slat * slat);
				lat = Math.Atan2(z + e2 * n * slat, d);
			}
			slat = Math.Sin(lat);
			n = a / Math.Sqrt(1.0 - e2 * slat * slat);
			p.altura = d * Math.Cos(lat) + z * slat - a * a / n;
			p.latitud = lat * degree;
			p.longitud = Math.Atan2(y, x) * degree;
			p.Datum = Datum;
			return p;
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas utm en una zona determinada.
		/// </summary>
		public virtual utm dame_utm(int zona)
		{
			return dame_geografica().dame_utm(zona);
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas mercator.
		/// </summary>
		public virtual mercator dame_mercator()
		{
			return dame_geografica().dame_mercator();
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas lambert con parámetros.
		/// </summary>
		public virtual lambert dame_lambert(double Origin_lon_g, double Origin_lat_g, double X0, double Y0, double SP1_lat_g, double SP2_lat_g)
		{
			return dame_geografica().dame_lambert(Origin_lon_g, Origin_lat_g, X0, Y0, SP1_lat_g, SP2_lat_g);
		}

		/// <summary>
		/// Devuelve el punto asociado a las coordenadas OSGB con parámetros.
		/// </summary>
		public virtual osgb dame_osgb(double Origin_lon_g, double Origin_lat_g, double X0, double Y0, double K0)
		{
			return dame_geografica().dame_osgb(Origin_lon_g, Origin_lat_g, X0, Y0, K0);
		}

		#endregion
	}
}
