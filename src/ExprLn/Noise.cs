/*
 * Keeps a shared table of 4096 pseudo-random values in [-1, 1), filled from a fixed seed when the
 * class is first used and refillable through initLattice. The hash helpers turn coordinates into
 * table indices.
 */
using System;


namespace ExprLn {
    class Noise
    {

        protected const Int32 MAXLATTICE = 4096;

        protected static Double[] Lattice;
        static Noise()
        {
            Lattice = new Double[MAXLATTICE];
            initLattice(1234);
        }


        public static void initLattice(Int32 seed)
        {
            Random rand;
            rand = new Random(seed);

            for(Int32 i=0; i<MAXLATTICE; ++i)
            {
                Lattice[i] = (2*rand.NextDouble() - 1);
            }

        }//initLattice


        protected static Int32 hush3d(Double x, Double y, Double z)
        {
            // The sum is cast to an integer, truncating toward zero, and masking keeps its low 12
            // bits, so negative sums also give an index in 0..4095. For example, (1, 1, 1) gives
            // 49.
            return (Int32)(x * 13 + y * 17 + z * 19) & 4095;
        }//hush3d

        protected static Int32 hush2d(Double x, Double y)
        {
            return (Int32)(x * 13 + y * 17)  & 4095;
        }//hush2d

        protected static Int32 hush1d(Double x)
        {
            return (Int32)x & 4095;
        }//hush1d








    }//Noise
}
