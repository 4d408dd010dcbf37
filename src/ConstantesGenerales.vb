Imports System.Math
