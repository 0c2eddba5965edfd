/*
 * Gives a point at latitude 10, longitude 10 the datum at index 236 of the datum list, converts it
 * to UTM in zone 35 and prints x, y and zone.
 */
using System;

namespace vitacora
{
    public class maiin
    {
        [STAThread]
        public static void Main(string[] args)
        {
            Lista_datum LD = new Lista_datum();
            lambert map = new lambert();
            geografica g = new geografica();
            g.Datum = LD.Lista[236];
            g.latitud = 10;
            g.longitud = 10;
            utm u = g.dame_utm(35);
            Console.WriteLine("UTM x={0} y={1} zona={2}", u.x, u.y, u.zona);
        }
    }
}
