' Stand-in for Essential Objects EO.Base (the base assembly of the EO web renderer); the code uses none of its types.
